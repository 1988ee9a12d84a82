/*
 * Holds COP and absorbed-power tables for the model chosen by Type_PAC, reads them by bilinear
 * interpolation on an upstream and a downstream temperature, and adjusts the absorbed power for
 * part load. Set Type_PAC, then call initialisation_matrice_PAC before anything else, because the
 * tables and Pabs_nom start at zero. calcul_conso_PAC writes COP_pc, P_abs_pc and P_fou_pc.
 * PAC_charge_partielle_solar_pump takes powers such as these as arguments, together with a load
 * ratio, and writes Pabs_LR.
 */
using System.Xml.Serialization;
using static T5_BralaVio_Selbevo.T5_BralaVio_Selbevo_Data;

namespace T5_BralaVio_Selbevo
{
  public class PAC
    {
      /// <summary>
      /// Only rows 1..5 (one per T_1_table entry) and columns 1..7 (one per T_hx_table entry) are
      /// filled; row 0 and column 0 stay zero and are never read.
      /// </summary>
      [XmlIgnore]
      private double[,] COP = new double[6, 8];
      /// <summary>
      /// Same layout as COP; entries are multiplied by 1000 when read, which puts them on the scale
      /// of Pabs_nom.
      /// </summary>
      [XmlIgnore]
      private double[,] Pabs = new double[6, 8];
      [XmlIgnore]
      private double coeff_PAC;
      /// <summary>
      /// Set per model, doubled for twin models; the part-load method takes 2 % of it as the
      /// off-nominal power.
      /// </summary>
      [XmlIgnore]
      private double Pabs_nom;
      [XmlIgnore]
      public EType_PAC Type_PAC { get; set; }
      /// <summary>
      /// Outputs of calcul_conso_PAC, overwritten on each call.
      /// </summary>
      public double P_fou_pc { get; private set; }
      public double P_abs_pc { get; private set; }
      public double COP_pc { get; private set; }
      public double Pabs_LR { get; private set; }
      public double P_fou_LR { get; private set; }

      /// <summary>
      /// The three model blocks test different Type_PAC values, and each twin model also enters the
      /// block for its single size, so the doubling must come after the fill. Any other Type_PAC
      /// leaves the tables and Pabs_nom at zero.
      /// </summary>
      public void initialisation_matrice_PAC()
        {
            //tableaux de coefficient de performances et puissances électriques absorbées selon les plages de fonctionnement
            if ((Type_PAC == EType_PAC.PAC_10kw) || (Type_PAC == EType_PAC.PAC_2x10kw))
            {
                Pabs_nom = 2640;

                COP[1, 1] = 3.93;
                COP[1, 2] = 3.31;
                COP[1, 3] = 3.13;
                COP[1, 4] = 2.77;
                COP[1, 5] = 2.40;
                COP[1, 6] = 2.18;
                COP[1, 7] = 1.81;
                COP[2, 1] = 5.06;
                COP[2, 2] = 4.10;
                COP[2, 3] = 3.61;
                COP[2, 4] = 3.11;
                COP[2, 5] = 2.74;
                COP[2, 6] = 2.47;
                COP[2, 7] = 2.14;
                COP[3, 1] = 5.56;
                COP[3, 2] = 4.72;
                COP[3, 3] = 4.07;
                COP[3, 4] = 3.58;
                COP[3, 5] = 2.85;
                COP[3, 6] = 2.68;
                COP[3, 7] = 2.06;
                COP[4, 1] = 6.93;
                COP[4, 2] = 5.73;
                COP[4, 3] = 5.09;
                COP[4, 4] = 4.27;
                COP[4, 5] = 3.77;
                COP[4, 6] = 3.25;
                COP[4, 7] = 2.66;
                COP[5, 1] = 7.97;
                COP[5, 2] = 7.12;
                COP[5, 3] = 6.14;
                COP[5, 4] = 5.18;
                COP[5, 5] = 4.59;
                COP[5, 6] = 3.65;
                COP[5, 7] = 3.26;
                Pabs[1, 1] = 1.39;
                Pabs[1, 2] = 1.69;
                Pabs[1, 3] = 1.77;
                Pabs[1, 4] = 2.04;
                Pabs[1, 5] = 2.27;
                Pabs[1, 6] = 2.49;
                Pabs[1, 7] = 2.89;
                Pabs[2, 1] = 1.18;
                Pabs[2, 2] = 1.46;
                Pabs[2, 3] = 1.70;
                Pabs[2, 4] = 1.95;
                Pabs[2, 5] = 2.23;
                Pabs[2, 6] = 2.58;
                Pabs[2, 7] = 2.93;
                Pabs[3, 1] = 1.34;
                Pabs[3, 2] = 1.61;
                Pabs[3, 3] = 1.90;
                Pabs[3, 4] = 2.17;
                Pabs[3, 5] = 2.57;
                Pabs[3, 6] = 2.74;
                Pabs[3, 7] = 3.18;
                Pabs[4, 1] = 1.39;
                Pabs[4, 2] = 1.73;
                Pabs[4, 3] = 2.02;
                Pabs[4, 4] = 2.38;
                Pabs[4, 5] = 2.64;
                Pabs[4, 6] = 3.08;
                Pabs[4, 7] = 3.63;
                Pabs[5, 1] = 1.58;
                Pabs[5, 2] = 1.89;
                Pabs[5, 3] = 2.31;
                Pabs[5, 4] = 2.68;
                Pabs[5, 5] = 3.06;
                Pabs[5, 6] = 3.37;
                Pabs[5, 7] = 3.71;
            }

            if ((Type_PAC == EType_PAC.PAC_15kw) || (Type_PAC == EType_PAC.PAC_2x15kw))
            {
                Pabs_nom = 4210;

                COP[1, 1] = 4.28;
                COP[1, 2] = 3.60;
                COP[1, 3] = 3.17;
                COP[1, 4] = 2.82;
                COP[1, 5] = 2.67;
                COP[1, 6] = 2.10;
                COP[1, 7] = 1.21;
                COP[2, 1] = 5.05;
                COP[2, 2] = 4.09;
                COP[2, 3] = 3.61;
                COP[2, 4] = 3.13;
                COP[2, 5] = 2.99;
                COP[2, 6] = 2.42;
                COP[2, 7] = 2.02;
                COP[3, 1] = 5.46;
                COP[3, 2] = 4.64;
                COP[3, 3] = 4.01;
                COP[3, 4] = 3.45;
                COP[3, 5] = 3.11;
                COP[3, 6] = 2.60;
                COP[3, 7] = 2.31;
                COP[4, 1] = 6.41;
                COP[4, 2] = 5.51;
                COP[4, 3] = 4.65;
                COP[4, 4] = 4.00;
                COP[4, 5] = 3.48;
                COP[4, 6] = 2.93;
                COP[4, 7] = 2.50;
                COP[5, 1] = 6.81;
                COP[5, 2] = 6.12;
                COP[5, 3] = 5.12;
                COP[5, 4] = 4.38;
                COP[5, 5] = 3.96;
                COP[5, 6] = 3.21;
                COP[5, 7] = 2.81;
                Pabs[1, 1] = 2.18;
                Pabs[1, 2] = 2.63;
                Pabs[1, 3] = 2.95;
                Pabs[1, 4] = 3.31;
                Pabs[1, 5] = 3.67;
                Pabs[1, 6] = 4.41;
                Pabs[1, 7] = 5.44;
                Pabs[2, 1] = 2.12;
                Pabs[2, 2] = 2.62;
                Pabs[2, 3] = 2.90;
                Pabs[2, 4] = 3.41;
                Pabs[2, 5] = 3.78;
                Pabs[2, 6] = 4.52;
                Pabs[2, 7] = 5.39;
                Pabs[3, 1] = 2.21;
                Pabs[3, 2] = 2.66;
                Pabs[3, 3] = 2.99;
                Pabs[3, 4] = 3.53;
                Pabs[3, 5] = 3.97;
                Pabs[3, 6] = 4.82;
                Pabs[3, 7] = 5.60;
                Pabs[4, 1] = 2.25;
                Pabs[4, 2] = 2.70;
                Pabs[4, 3] = 3.16;
                Pabs[4, 4] = 3.77;
                Pabs[4, 5] = 4.21;
                Pabs[4, 6] = 5.17;
                Pabs[4, 7] = 6.11;
                Pabs[5, 1] = 2.40;
                Pabs[5, 2] = 2.71;
                Pabs[5, 3] = 3.28;
                Pabs[5, 4] = 3.72;
                Pabs[5, 5] = 4.26;
                Pabs[5, 6] = 5.24;
                Pabs[5, 7] = 5.66;
            }

            if ((Type_PAC == EType_PAC.PAC_23kw) || (Type_PAC == EType_PAC.PAC_2x23kw))
            {
                Pabs_nom = 6380;

                COP[1,1] = 4.40;
                COP[1,2] = 3.70;
                COP[1,3] = 3.31;
                COP[1,4] = 2.88;
                COP[1,5] = 2.51;
                COP[1,6] = 2.19;
                COP[1,7] = 1.22;
                COP[2,1] = 5.18;
                COP[2,2] = 4.20;
                COP[2,3] = 3.70;
                COP[2,4] = 3.19;
                COP[2,5] = 2.81;
                COP[2,6] = 2.53;
                COP[2,7] = 2.10;
                COP[3,1] = 5.61;
                COP[3,2] = 4.77;
                COP[3,3] = 4.11;
                COP[3,4] = 3.52;
                COP[3,5] = 2.92;
                COP[3,6] = 2.72;
                COP[3,7] = 2.39;
                COP[4,1] = 6.57;
                COP[4,2] = 5.43;
                COP[4,3] = 4.83;
                COP[4,4] = 4.05;
                COP[4,5] = 3.48;
                COP[4,6] = 3.07;
                COP[4,7] = 2.67;
                COP[5,1] = 6.96;
                COP[5,2] = 6.19;
                COP[5,3] = 5.34;
                COP[5,4] = 4.50;
                COP[5,5] = 3.99;
                COP[5,6] = 3.46;
                COP[5,7] = 2.97;

                Pabs[1,1] = 3.06;
                Pabs[1,2] = 3.70;
                Pabs[1,3] = 4.08;
                Pabs[1,4] = 4.77;
                Pabs[1,5] = 5.46;
                Pabs[1,6] = 6.33;
                Pabs[1,7] = 7.60;
                Pabs[2,1] = 2.98;
                Pabs[2,2] = 3.68;
                Pabs[2,3] = 4.28;
                Pabs[2,4] = 4.91;
                Pabs[2,5] = 5.62;
                Pabs[2,6] = 6.49;
                Pabs[2,7] = 7.81;
                Pabs[3,1] = 3.11;
                Pabs[3,2] = 3.74;
                Pabs[3,3] = 4.42;
                Pabs[3,4] = 5.09;
                Pabs[3,5] = 5.91;
                Pabs[3,6] = 6.92;
                Pabs[3,7] = 7.82;
                Pabs[4,1] = 3.19;
                Pabs[4,2] = 3.95;
                Pabs[4,3] = 4.62;
                Pabs[4,4] = 5.45;
                Pabs[4,5] = 6.38;
                Pabs[4,6] = 7.34;
                Pabs[4,7] = 8.46;
                Pabs[5,1] = 3.18;
                Pabs[5,2] = 4.00;
                Pabs[5,3] = 4.89;
                Pabs[5,4] = 5.68;
                Pabs[5,5] = 6.49;
                Pabs[5,6] = 7.44;
                Pabs[5,7] = 8.73;
            }

            // Twin models reuse the single-unit tables with doubled absorbed power, e.g. 2640
            // becomes 5280 for PAC_2x10kw; COP is not doubled, so delivered power doubles with
            // Pabs.
            if ((Type_PAC == EType_PAC.PAC_2x10kw) | (Type_PAC == EType_PAC.PAC_2x15kw) | (Type_PAC == EType_PAC.PAC_2x23kw))
            {
                Pabs_nom = 2 * Pabs_nom;

                for (int i = 1; i <= 5; i++)
                {
                    for (int j = 1; j <= 7; j++)
                    {
                        Pabs[i, j] = 2 * Pabs[i, j];
                    }
                }
            }

            // Every filled COP is derated by 10 %, e.g. 3.93 becomes 3.537; Pabs is not scaled, so
            // delivered power (Pabs times COP) also drops by 10 %.
            coeff_PAC = 0.9;
            for (int i = 1; i <= 5; i++)
            {
                for (int j = 1; j <= 7; j++)
                {
                    COP[i, j] = coeff_PAC * COP[i, j];
                }
            }
        }

        /// <summary>
        /// T_amont picks and weights rows, T_aval columns. With the 10 kW tables, T_amont 4.25 and
        /// T_aval 36.25 give hj = hi = 0.5. COP_pc is then 0.9 times the mean of 4.07, 5.09, 3.58
        /// and 4.27, about 3.83. P_abs_pc is 2117.5 and P_fou_pc about 8104.
        /// </summary>
        public void calcul_conso_PAC(double T_amont, double T_aval)
        {
          // Row k of the tables matches T_1_table[k - 1] and column k matches T_hx_table[k - 1],
          // hence the minus-one offsets below.
          double[] T_1_table = { -11.5, -6.5, 0.0, 8.5, 18.5 };
          double[] T_hx_table = { 15, 25, 32.5, 40, 47.5, 55, 62.5 };

          double T_1_min = -11.5;
          double T_1_max = 18.5;
          double T_hx_min = 15;
          double T_hx_max = 62.5;

          int j_1 = 1;
          int j_2 = 1;
          int i_hx = 1;
          int i_hxmoins1 = 1;

          //on calcule la température d'amont et la température d'aval
          double T_1_j = 0, T_1_jmoins1 = 0;
          double T_hx_i = 0, T_hx_imoins1 = 0;

          // Below the table the bracket runs from T_amont itself to -11.5, so hj is 0 and only row
          // 1 is used; above it hj is 1 on row 5. Out-of-range temperatures are clamped to the
          // edge row, not extrapolated.
          if (T_amont < T_1_min)
          {
            j_1 = 1;
            j_2 = 1;
            T_1_jmoins1 = T_amont;
            T_1_j       = T_1_min;
        }
        else if (T_amont > T_1_max)
        {
            j_1 = 5;
            j_2 = 5;
            T_1_jmoins1 = T_1_max;
            T_1_j       = T_amont;
          }
        else
        {
            // The first entry at or above T_amont closes the bracket. Any in-range value matches
            // by j = 4 at the latest, since T_1_table[4] is the maximum. Example: 4.25 stops at j
            // = 3, bracket 0 to 8.5, rows 3 and 4.
            for (int j = 1; j <= 5; j++)
            {
                if (T_amont <= T_1_table[j])
                {
                    j_1 = j;
                    j_2 = j + 1;

                    T_1_jmoins1 = T_1_table[j_1 - 1];
                    T_1_j           = T_1_table[j_2 - 1];
                    // Forcing j to 5 ends the loop after the first match, so later entries cannot
                    // overwrite the bracket.
                    j = 5;
                }
            }
        }

          // Fraction of the way from the lower to the upper bracket value, 0 to 1 in range; 4.25
          // within 0 to 8.5 gives 0.5.
          double hj = (T_amont - T_1_jmoins1) / (T_1_j - T_1_jmoins1);

          // Same clamping as for T_amont: hi is 0 on column 1 below 15, and 1 on column 7 above
          // 62.5.
          if (T_aval < T_hx_min)
          {
              i_hx = 1;
              i_hxmoins1 = 1;
              T_hx_imoins1 = T_aval;
              T_hx_i = T_hx_min;
          }
          else if (T_aval > T_hx_max)
          {
              i_hx = 7;
              i_hxmoins1 = 7;
              T_hx_imoins1 = T_hx_max;
              T_hx_i = T_aval;
          }
          else
          {
              // i_hxmoins1 is the upper column, i + 1. In range, i = 6 matches at the latest
              // because T_hx_table[6] is 62.5. Example: 36.25 stops at i = 3, bracket 32.5 to 40,
              // columns 3 and 4.
              for (int i = 1; i <= 7; i++)
              {
                  if (T_aval <= T_hx_table[i])
                  {
                      i_hx = i;
                      i_hxmoins1 = i + 1;

                      T_hx_imoins1 = T_hx_table[i_hx - 1];
                      T_hx_i = T_hx_table[i_hxmoins1 - 1];
                      i = 7;
                  }
              }
          }

          double hi = (T_aval - T_hx_imoins1) / (T_hx_i - T_hx_imoins1);

          // The four weights sum to 1, so at a table point (hj and hi each 0 or 1) the result
          // equals that cell.
          COP_pc = ((1 - hj) * (1 - hi) * COP[j_1, i_hx]
              + hj * (1 - hi) * COP[j_2, i_hx]
              + hi * (1 - hj) * COP[j_1, i_hxmoins1]
              + hj * hi * COP[j_2, i_hxmoins1]);

          // Same weights on the absorbed-power table; the factor 1000 brings entries to the scale
          // of Pabs_nom (2640 for the 10 kW model).
          P_abs_pc = 1000 * ((1 - hj) * (1 - hi) * Pabs[j_1, i_hx]
              + hj * (1 - hi) * Pabs[j_2, i_hx]
              + hi * (1 - hj) * Pabs[j_1, i_hxmoins1]
              + hj * hi * Pabs[j_2, i_hxmoins1]);

          // Absorbed power times COP, so it carries the 0.9 COP derating.
          P_fou_pc = P_abs_pc * COP_pc;
      }
      
      /// <summary>
      /// The P_fou_pc and P_abs_pc parameters hide the properties of the same names, so the
      /// caller's values are used. Only Pabs_LR is written.
      /// </summary>
      public void PAC_charge_partielle_solar_pump(double taux_charge, double P_fou_pc, double P_abs_pc, double aRat_puiDispo)
      {
        double coeff_effet;
        double PuForceDeg;
        double P_hors_mode_nominal;

        coeff_effet = 0.5;
        PuForceDeg = 26;
        // 2 % of nominal absorbed power, scaled by aRat_puiDispo below; 52.8 for the 10 kW model.
        P_hors_mode_nominal = 0.02*Pabs_nom;
        // Zero delivered power would make P_fou_calcul zero and divide by zero in P_fou_OSE; zero
        // load also goes to the off-nominal-only branch.
        if ((P_fou_pc != 0) & (taux_charge != 0))
        {
          double P_abs_nominal_EM;
          double taux_charge_EM;
          // 1er cas : l'absorbé réellement demandé est supérieur à l'absorbé nominal
          P_abs_nominal_EM = P_abs_pc - P_hors_mode_nominal * aRat_puiDispo;
          taux_charge_EM = taux_charge;
    
          double taux_charge_norm = taux_charge_EM / 1;
          double P_fou_calcul = P_fou_pc / P_abs_nominal_EM;
          // Numerator and denominator are the same expression, so abs_calcul is 1 and P_fou_OSE
          // reduces to P_abs_nominal_EM.
          double abs_calcul = 1 * P_abs_nominal_EM / (1 * P_abs_pc - 1 * P_hors_mode_nominal * aRat_puiDispo);
          double P_fou_OSE = P_fou_pc * 1 / (P_fou_calcul * abs_calcul);
       
          // The t(1 - t) penalty is zero at full load and largest at 0.5. Example, 10 kW model,
          // aRat_puiDispo 1, P_abs_pc 2000, taux_charge 0.5: P_fou_OSE is 1947.2. Adding 52.8 and
          // 0.5 × 1947.2 × 0.25 / 26 ≈ 9.36 gives about 2009.4.
          Pabs_LR = P_fou_OSE + P_hors_mode_nominal*aRat_puiDispo + coeff_effet*P_fou_OSE*taux_charge_norm*(1 - taux_charge_norm)/PuForceDeg;
        }
        else
        {
        // With no delivered power or no load only the off-nominal share remains, e.g. 52.8 for the
        // 10 kW model with aRat_puiDispo 1.
        Pabs_LR = P_hors_mode_nominal*aRat_puiDispo;
        }
      }
   }
}
