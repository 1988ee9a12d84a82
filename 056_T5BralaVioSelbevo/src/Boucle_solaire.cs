using System;
using System.Xml.Serialization;

using RT2012.Extensions;
using static T5_BralaVio_Selbevo.T5_BralaVio_Selbevo_Data;

namespace T5_BralaVio_Selbevo
{
  /// <summary>
  /// Solar collector loop feeding a heat pump. The caller sets the [XmlIgnore] inputs and calls
  /// Initialise before any Calcul_* method, because the nominal flows, pump powers and UA_hx1 are
  /// set only there.
  /// </summary>
  public class Boucle_solaire
    {
      [XmlIgnore]
      public double Alpha { get; set; }
      [XmlIgnore]
      public double Beta { get; set; }
      [XmlIgnore]
      public double S_capteur { get; set; }
      [XmlIgnore]
      public double n_0 { get; set; }
      [XmlIgnore]
      public double bu { get; set; }
      [XmlIgnore]
      public double b1 { get; set; }
      [XmlIgnore]
      public double b2 { get; set; }
      [XmlIgnore]
      public double Ue { get; set; }
      [XmlIgnore]
      public double Ui { get; set; }
      [XmlIgnore]
      public double Te_ciel { get; set; }      
      [XmlIgnore]
      public ESolaire_direct Solaire_direct { get; set; }
      [XmlIgnore]
      public EType_PAC Type_PAC { get; set; }    
      [XmlIgnore]
      public double hauteur_soleil { get; set; }
      [XmlIgnore]
      public double azimut_soleil { get; set; }    
      [XmlIgnore]
      public double Text { get; set; }
      [XmlIgnore]
      public double vitesse_vent { get; set; }
      [XmlIgnore]
      public RT_Mois NumMois { get; set; }
      //numéro du jour dans le mois
      [XmlIgnore]
      public int NumJour { get; set; }
      //numéro du pas de sous-itération
      [XmlIgnore]
      public int Pastemps { get; set; }

      public double W_aux_boucle_solaire { get; private set; }
      public double W_aux_boucle_solaire1 { get; private set; }
      public double phi_vc_BS { get; private set; }
      public double phi_vc_BS1 { get; private set; }
      public double deb_sol { get; private set; }
      public double T_e { get; private set; }
      public int marche_sol { get; private set; }
      public int marche_sol_hmoins1 { get; private set; }
      public double T_d { get; private set; }
      public double T_b { get; private set; }
      public double T_b_hmoins1 { get; private set; }
      public double T_b_hmoins2 { get; private set; }
      public double teta_m_i { get; private set; }
      public double teta_m_i2 { get; private set; }
      public double UA_hx { get; private set; }
      public double Qsol_int { get; private set; }
      public double teta_m_i1 { get; private set; }
      public double UA_hx1 { get; private set; }
      public double Qsol_int1 { get; private set; }
      public double T1_i_Nbiter_bis { get; private set; }
      //charge_sol=0 il faut d'abord arrêter le chauffage, charge_sol=1 on peut charger le ballon solaire,
      //charge_sol=2 on peut charger le ballon solaire et gérer le chauffage
      public int Charge_solaire { get; private set; }
      public double deb_sol_nom { get; private set; }
      public double Pp_solaire_nom { get; private set; }
      public double deb_ECS_nom { get; private set; }
      public double Pp_ECS_nom { get; private set; }
      public double deb_sol_direct_nom { get; private set; }
      public double Pp_sol_direct_nom { get; private set; }
      public double Pp_ECS_sol_direct_nom { get; private set; }
      /// <summary>
      /// Température de sortie sur le primaire de l'échangeur entre la PAC et la boucle solaire ou température de retour glycolé de la PAC si il n'y a pas d'échangeur intermédiaire
      /// </summary>
      /// <value>
      /// Temperature de sorite de l'échangeur
      /// </value>
      public double T_sortie_HX_PAC { get; private set; }
      public double P_recupere_boucle { get; private set; }
      public double Q_er { get; private set; }
      /// <summary>
      /// rhow and cw are not read in these methods; the loop calculations use a local rho_cp_glycol
      /// of 1.05 instead.
      /// </summary>
      private const double rhow = 1.0;
      private const double cw = 1.163;
      private const double Tamb_sol = 19.0;
      
      //on initialise les températures à 20 et l'état du circulateur à off
      public void Initialise()
      {
        //ces valeurs sont celles du retrait dans KUMAC pour t=0
        T_d = 20.0;
        // All three past values of T_b start equal, so the first time step sees no temperature
        // history.
        T_b = 20.0;
        T_b_hmoins1 = 20.0;
        T_b_hmoins2 = 20.0;
        T_e = 20.0;

        //on initialise la marche du circulateur de la boucle solaire à l'état éteint
        marche_sol = 0;
        // The previous pump state starts equal to the current one (off), so the first step does
        // not register a switch.
        marche_sol_hmoins1 = marche_sol;    

        //dans notre cas, le débit nominal est toujours supérieur à 34 fois la puissance de la PAC
        //dans notre cas, il n'y a qu'une seule vitesse de circulateur
        //on initialise à Pp_nom la puissance électrique du circulateur solaire

        if (Type_PAC == EType_PAC.PAC_10kw)
        {
          // If Type_PAC matches none of these branches, the nominal flows and powers keep their
          // earlier values, which are zero on a new instance.
          deb_sol_nom = 2600;
          Pp_solaire_nom = 140;
          deb_ECS_nom = 3100;
          Pp_ECS_nom = 140;
        }
        else if (Type_PAC == EType_PAC.PAC_15kw)
        {
          deb_sol_nom = 3000;
          Pp_solaire_nom = 310;
          deb_ECS_nom = 3500;
          Pp_ECS_nom = 446;
        }
        else if (Type_PAC == EType_PAC.PAC_23kw)
        {
          deb_sol_nom = 4100;
          Pp_solaire_nom = 310;
          deb_ECS_nom = 3900;
          Pp_ECS_nom = 446;
        }
        else if (Type_PAC == EType_PAC.PAC_2x10kw)
        {
          deb_sol_nom = 5200;
          Pp_solaire_nom = 280;
          deb_ECS_nom = 6200;
          Pp_ECS_nom = 280;
        }
        else if (Type_PAC == EType_PAC.PAC_2x15kw)
        {
          deb_sol_nom = 6000;
          Pp_solaire_nom = 620;
          deb_ECS_nom = 7000;
          Pp_ECS_nom = 892;
        }
        else if (Type_PAC == EType_PAC.PAC_2x23kw)
        {
          deb_sol_nom = 8200;
          Pp_solaire_nom = 620;
          deb_ECS_nom = 7800;
          Pp_ECS_nom = 892;
        }

        //on calcule en fonction de la surface du capteur
        if (Solaire_direct == ESolaire_direct.solaire_direct_possible)
        {
          // The direct-solar values are set only when direct solar is possible. Otherwise
          // deb_sol_direct_nom and UA_hx1 stay as they were, zero on a new instance. The flow is
          // 50 per m² of collector, so 40 m² gives 2000.
          if (S_capteur <= 36)
          {
            deb_sol_direct_nom = 50 * S_capteur;
            Pp_sol_direct_nom = 151;
            Pp_ECS_sol_direct_nom = 105;
            UA_hx1 = 4655;
          }
          else if ((S_capteur > 36) & (S_capteur <= 60))
          {
            deb_sol_direct_nom = 50 * S_capteur;
            Pp_sol_direct_nom = 151;
            Pp_ECS_sol_direct_nom = 114;
            UA_hx1 = 7104.999999999999;
          }
          else if ((S_capteur > 60) & (S_capteur <= 72))
          {
            deb_sol_direct_nom = 50 * S_capteur;
            Pp_sol_direct_nom = 151;
            Pp_ECS_sol_direct_nom = 165;
            UA_hx1 = 8330;
          }
          else if ((S_capteur > 72) & (S_capteur <= 84))
          {
            deb_sol_direct_nom = 50 * S_capteur;
            Pp_sol_direct_nom = 446;
            Pp_ECS_sol_direct_nom = 446;
            UA_hx1 = 11970;
          }
          else if ((S_capteur > 84) & (S_capteur <= 144))
          {
            deb_sol_direct_nom = 50 * S_capteur;
            Pp_sol_direct_nom = 521;
            Pp_ECS_sol_direct_nom = 521;
            UA_hx1 = 14035;
          }
          else
          {
            // Above 144 m² the values repeat the 84–144 band, so pump powers and UA_hx1 stop
            // growing while the flow keeps scaling with area. Zero or negative areas fall into the
            // first band.
            deb_sol_direct_nom = 50 * S_capteur;
            Pp_sol_direct_nom = 521;
            Pp_ECS_sol_direct_nom = 521;
            UA_hx1 = 14035;
          }
        }
      }

      /// <summary>
      /// Computes the mean collector temperature for direct solar use, then decides whether the
      /// pump runs, using the collector temperature solved here.
      /// </summary>
      public void Calcul_boucle_solaire1(double Isr_star, double T_out_HX)
      {
        //angle d'incidence du rayonnement sur le capteur
        double teta_EP = Math.Min(Math.PI / 2, Math.Acos(Math.Cos(hauteur_soleil * Math.PI / 180) * Math.Sin(Beta * Math.PI / 180) * Math.Cos(azimut_soleil * Math.PI / 180 - Alpha * Math.PI / 180) + Math.Sin(hauteur_soleil * Math.PI / 180) * Math.Cos(Beta * Math.PI / 180)));
        //modificateur d'angle d'incidence
        double K_theta = Math.Max(Math.Min(1 - 0.05 * (1 / Math.Cos(teta_EP) - 1), 1), 0);
        double a, b, c, delta;
        double part_recup_pompe;
        double Delta_theta_m_i1;
        double deb_nom;
        double rho_cp_glycol = 1.05;
        double Delta_theta_min = 3;
        double a1 = b1;
        double a2 = 0;

        part_recup_pompe = 0.5;
        deb_nom = deb_sol_direct_nom;

        //résolution de l'équation du second degré sur la température moyenne du capteur
        a = Math.Max(a2, 1e-05);
        b = a1 + (Ue + Ui + UA_hx1) / S_capteur - 2 * a2 * Text;
        c = a2 * Text * Text - a1 * Text - n_0 * Isr_star * K_theta - (part_recup_pompe * Pp_sol_direct_nom + (Ue * Text + Ui * Tamb_sol + UA_hx1 * T_out_HX)) / S_capteur;
        delta = b * b - 4 * a * c;
        if (delta > 0)
        {
          teta_m_i1 = (-b + Math.Sqrt(delta)) / (2 * a);
        }
        else
        {
          // With no real root, the equation is solved as linear by dropping the quadratic term.
          teta_m_i1 = -c / b;
        }

        // Heat passed through the exchanger to T_out_HX. It is negative when the collector is
        // colder than that temperature.
        Qsol_int1 = UA_hx1 * (teta_m_i1 - T_out_HX);
        Delta_theta_m_i1 = (2 * Qsol_int1 + Ue * (teta_m_i1 - Text) + Ui * (teta_m_i1 - Tamb_sol) - part_recup_pompe * Pp_sol_direct_nom) / (2 * deb_nom * rho_cp_glycol);

        //si l'écart de température est trop faible, le circulateur reste arrêté
        if (Delta_theta_m_i1 < Delta_theta_min)
        {
          Qsol_int1 = 0;
          W_aux_boucle_solaire1 = 0;
        }
        else
        {
          // When running, both circulators draw their nominal power, and there is no partial
          // speed.
          W_aux_boucle_solaire1 = Pp_sol_direct_nom + Pp_ECS_sol_direct_nom;
        }
        // Losses to the indoor side count only when the collector is above the 19 °C ambient.
        phi_vc_BS1 = Math.Max(Ui * (teta_m_i1 - Tamb_sol), 0);
      }

      /// <summary>
      /// Loop model with the heat pump. on_off is meant to be 0 or 1 and scales the nominal flow.
      /// T_out_HX is the loop entry temperature.
      /// </summary>
      public void Calcul_boucle_solaire2(double Isr_star, double T_out_HX, int on_off)
      {
        //angle d'incidence du rayonnement sur le capteur
        double teta_EP = Math.Min(Math.PI / 2, Math.Acos(Math.Cos(hauteur_soleil * Math.PI / 180) * Math.Sin(Beta * Math.PI / 180) * Math.Cos(azimut_soleil * Math.PI / 180 - Alpha * Math.PI / 180) + Math.Sin(hauteur_soleil * Math.PI / 180) * Math.Cos(Beta * Math.PI / 180)));
        //modificateur d'angle d'incidence
        double K_theta = Math.Max(Math.Min(1 - 0.05 * (1 / Math.Cos(teta_EP) - 1), 1), 0);
        double part_recup_pompe, deb;
        double rho_cp_glycol = 1.05;
        double T_entree_capteur, T_sortie_capteur, T_entree_boucle, T_retour_boucle;
        double coeff_pertes, terme_pertes;
        double h_r = 5.5;

        T_entree_boucle = T_out_HX;
        part_recup_pompe = 0.5;
        deb = on_off * deb_sol_nom;

        //pertes thermiques des conduites de la boucle
        coeff_pertes = (-Ue / 2 - Ui / 2 + 2 * deb * rho_cp_glycol) / (Ue / 2 + Ui / 2 + 2 * deb * rho_cp_glycol);
        terme_pertes = 2 * (part_recup_pompe * Pp_solaire_nom + Ue / 2 * Text + Ui / 2 * Tamb_sol) / (Ue / 2 + Ui / 2 + 2 * deb * rho_cp_glycol);
        T_entree_capteur = T_entree_boucle * coeff_pertes + terme_pertes;

        //échange radiatif avec la voûte céleste
        Q_er = h_r * (Te_ciel - Text) * Math.Max(Math.Cos(Beta * Math.PI / 180), 0);

        // Collector outlet from an energy balance on the mean of inlet and outlet. Optical
        // efficiency falls linearly with wind through bu, and the loss coefficient rises with wind
        // through b2.
        T_sortie_capteur = (S_capteur * Q_er + S_capteur * n_0 * (1 - bu * vitesse_vent) * Isr_star * K_theta + (b1 + b2 * vitesse_vent) * S_capteur * Text + (deb * rho_cp_glycol - (b1 + b2 * vitesse_vent) * S_capteur / 2) * T_entree_capteur) / ((b1 + b2 * vitesse_vent) * S_capteur / 2 + deb * rho_cp_glycol);
        T_retour_boucle = T_sortie_capteur * coeff_pertes + terme_pertes;

        teta_m_i = T_retour_boucle;
        // The pump draws its nominal power only while on_off is 1.
        W_aux_boucle_solaire = on_off * Pp_solaire_nom;
        phi_vc_BS = Math.Max(Ui * (teta_m_i - Tamb_sol), 0);
      }

      /// <summary>
      /// Temperature leaving the exchanger after the heat pump draws heat from the loop.
      /// </summary>
      public void Calcul_T_sortie_HX_PAC(double P_fournie, double COP, double Tamont)
      {
        double rho_cp_glycol = 1.05;

        // Heat taken from the loop is the delivered power minus the electrical input. For
        // P_fournie = 10000 and COP = 4 that is 7500.
        P_recupere_boucle = P_fournie * (1 - 1 / COP);
        // The drop is heat over flow·rho_cp. With 7500 and deb_sol_nom = 3000 that gives 7500 /
        // 3150 ≈ 2.38 K below Tamont.
        T_sortie_HX_PAC = Tamont - P_fournie * (1 - 1 / COP) / (deb_sol_nom * rho_cp_glycol);
        // The result is never below −12.
        T_sortie_HX_PAC = Math.Max(-12, T_sortie_HX_PAC);
      }
    }
}
