using System;
using System.Xml.Serialization;
using RT2012.Extensions;

namespace T5_ELTEDOR_MYRIADE
{
  /// <summary>
  /// Works out the hourly draw-off from the tank in small sub-steps, carries unmet demand into
  /// later hours and computes the heat the base exchanger must supply.
  /// </summary>
  internal class gestion_regulation_base_ballon
  {
    #region Properties

    //Capacité calorifique massique spécifique de l'eau en kWh/m3/K
    internal const double cw = 1.163;
    //Masse volumique de l'eau en kg/m3
    internal const double rhow = 1.0;

    [XmlIgnore()]
    public int Nbiter_vp;
    [XmlIgnore()]
    public T5_ELTEDOR_MYRIADE_Ballon_Data.E_Gestion_ThermostatBallon type_gest_base { get; set; }
    [XmlIgnore()]
    public T5_ELTEDOR_MYRIADE_Ballon_Data.E_Valeur_Declaree_Def Statut_Delta_Theta_Base { get; set; }
    [XmlIgnore()]
    public double delta_theta_base { get; set; }
    [XmlIgnore()]
    public double Qreq_sto_base { get; internal set; }

    #endregion Properties

    /// <summary>
    /// Indexed 1 to 5, one entry per exchanger zone; index 0 is never written.
    /// </summary>
    internal double[] temperature_eaudeville = new double[6];

    internal double V_p;
    internal int fp;
    internal double V_ap;
    internal double Vp_i;
    /// <summary>
    /// Unmet hot-water energy carried into the next hour; it is added to the demand at the start of
    /// each Run.
    /// </summary>
    internal double Qw_sto_unit_report;
    /// <summary>
    /// Consecutive hours with unmet demand; it is reset to zero whenever the demand is met.
    /// </summary>
    internal double nbh_report;
    internal double nbh;
    internal double theta_entrant;

    #region Methods

    //% Dans le cas d'un ballon intégré
    internal void Run_ballon_integre(ballon_stockage ballon, double Qw_sto_unit, double theta_cw, double Theta_Max, int h_leg, T5_ELTEDOR_MYRIADE source_amont)
    {
      //% Initialisation du besoin
      Qreq_sto_base = 0;
      Vp_i = 0;

      //% Stockage de la température une heure avant pour les trois zones d'intérêt
      for (int i = 1; i < 5; i++)
      {
        // Shift the history of zones 1 to 4 before this hour's draw-off changes thetabz; the
        // thermostat tests below read the h1 and h2 values.
        ballon.thetabz_h2[i] = ballon.thetabz_h1[i];
        ballon.thetabz_h1[i] = ballon.thetabz[i];
      }
      //+++ double/float ===>  Cast explicite "(int)(f)" par "Convert.ToInt32 (f)"
      //% Nombre maximum d'itérations demandées prenant en compte la fraction auxilliaire
      Nbiter_vp = Convert.ToInt32(Math.Truncate(2 / Math.Min(ballon.f_aux, 1 - ballon.f_aux)));
      //% Volume de l'appoint
      V_ap = ballon.f_aux * ballon.V_tot;
      //% Numéro de l'incrément d'itération
      int j = 1;
      //% Volume d'eau à la température de consigne de la zone échangeur
      V_p = 0;

      //% On ajoute le besoin reporté du pas de temps précédent (pas le besoin en chauffage d'appoint)
      Qw_sto_unit = Qw_sto_unit + Qw_sto_unit_report;

      //% S'il y a un besoin de puisage d'eau chaude
      if (ballon.thetabz[4] > Theta_Max)
      {
        //% On calcul le volume à soutirer par pas de temps d'itération
        Vp_i = Math.Min(Qw_sto_unit / (cw * (ballon.thetabz[4 - 0] - theta_cw)), ballon.Vz[0 + 1]);
        // Each sub-step draws no more than the smallest of zones 1 to 4, so a single step cannot
        // empty a zone.
        Vp_i = Math.Min(Vp_i, ballon.Vz[0 + 2]);
        Vp_i = Math.Min(Vp_i, ballon.Vz[0 + 3]);
        Vp_i = Math.Min(Vp_i, ballon.Vz[0 + 4]);
        // theta_entrant is set only in this branch; when there is no draw-off, the value from the
        // previous call is passed to iteration.
        theta_entrant = echangeur_eauville_eau_source_amont(theta_cw, source_amont, Vp_i);

        //% On calcul le besoin non délivré qui sera reporté au pas de temps suivant
        Qw_sto_unit_report = Qw_sto_unit - cw * Vp_i * (ballon.thetabz[4] - theta_cw);
      }
      else
      {
        Vp_i = 0;
        Qw_sto_unit_report = Qw_sto_unit;
      }
      V_p = V_p + Vp_i;
      //% Calcul de l'impact de la sortie d'eau sur la température du ballon
      ballon.iteration(Nbiter_vp, Vp_i, theta_entrant);
      //% On réalise un deuxième incrément les variations entre deux itérations sont trop faible

      j++;
      //% S'il y a une déficit entre ce qui se puisé et ce que dois être délivré par le ballon
      while (j <= Nbiter_vp && !(Qw_sto_unit_report == 0))
      {
        // The remaining deficit becomes the demand for this sub-step, and the loop ends as soon as
        // it reaches exactly zero.
        Qw_sto_unit = Qw_sto_unit_report;
        //% S'il est nécessaire d'effectuer un puisage
        if (ballon.thetabz[4] > Theta_Max)
        {
          //% On calcul le volume à soutirer par pas de temps d'itération
          Vp_i = Math.Min(Qw_sto_unit / (cw * (ballon.thetabz[4] - theta_cw)), ballon.Vz[1]);
          Vp_i = Math.Min(Vp_i, ballon.Vz[2]);
          Vp_i = Math.Min(Vp_i, ballon.Vz[3]);
          Vp_i = Math.Min(Vp_i, ballon.Vz[4]);
          theta_entrant = echangeur_eauville_eau_source_amont(theta_cw, source_amont, Vp_i);
          //% On calcul le besoin non délivré qui sera reporté au pas de temps suivant
          Qw_sto_unit_report = Qw_sto_unit - cw * Vp_i * (ballon.thetabz[4] - theta_cw);
        }
        else
        {
          Vp_i = 0;
          Qw_sto_unit_report = Qw_sto_unit;
        }
        V_p = V_p + Vp_i;
        //% On recalcul l'impact de la sortie d'eau sur la température de ballon
        ballon.iteration(Nbiter_vp, Vp_i, theta_entrant);
        j++;
      }
      //% On définit la masse d'eau soutirée de la cuve par puisage
      double Csteq_tot = 0;
      double Csteq_theta_tot = 0;
      double Pz_tot_base = 0;
      //% S'il y a un besoin de l'échangeur (base) = thermostat en début de zone 1 "zone base"
      if (type_gest_base == T5_ELTEDOR_MYRIADE_Ballon_Data.E_Gestion_ThermostatBallon.Chauffage_De_Nuit)
      {
        if (h_leg > 21 || h_leg < 6)//mettre 6h la lecture de la ligne 27 est a 6h
          fp = 1;
        else
          fp = 0;

        if (fp == 0)
        {
          Qreq_sto_base = 0;
        }
        else if (ballon.thetabz_h1[ballon.z_reg_base] < (ballon.thetac_base + (ballon.Pez_h1[ballon.z_reg_base] / (cw * ballon.Vz[ballon.z_reg_base]))))
        {
          //||---Ajouté car boucle infinie !---||
          if (V_p > 0 || ballon.thetabz_h1[ballon.z_reg_base] < ballon.thetac_base - delta_theta_base ||
           (ballon.thetac_base - delta_theta_base <= ballon.thetabz_h1[ballon.z_reg_base] && ballon.thetabz_h1[ballon.z_reg_base] < ballon.thetac_base) && (ballon.thetabz_h2[ballon.z_reg_base] < ballon.thetabz_h1[ballon.z_reg_base]))
          {
            // Requirement is the energy to heat zones z_base to N_zone up to thetac_base, plus
            // their losses Pez, with a floor of zero.
            Csteq_tot = 0; Csteq_theta_tot = 0; Pz_tot_base = 0;
            for (int i = ballon.z_base; i < (ballon.N_zone + 1); i++)
            {
              Csteq_tot = Csteq_tot + ballon.Vz[i];
              Csteq_theta_tot = Csteq_theta_tot + (ballon.Vz[i]) * ballon.thetabz[i];
              Pz_tot_base = Pz_tot_base + ballon.Pez[i];
            }
            //% Taille de la zone d'eau 1 "base"
            //% On déduit l'énergie nécessaire à la montée en température
            Qreq_sto_base = Math.Max(cw * (Csteq_tot * (ballon.thetac_base - Csteq_theta_tot / Csteq_tot)) + Pz_tot_base, 0);
          }
          else
          {
            Qreq_sto_base = 0;
          }
        }
        else
        {
          Qreq_sto_base = 0;
        }
      }
      else
      {
        fp = 1;
        if (ballon.thetabz_h1[ballon.z_reg_base] < (ballon.thetac_base + (ballon.Pez_h1[ballon.z_reg_base] / (cw * ballon.Vz[ballon.z_reg_base]))))
        {
          if (V_p > 0 || ballon.thetabz_h1[ballon.z_reg_base] < ballon.thetac_base - delta_theta_base ||
          (ballon.thetac_base - delta_theta_base <= ballon.thetabz_h1[ballon.z_reg_base] && ballon.thetabz_h1[ballon.z_reg_base] < ballon.thetac_base) && (ballon.thetabz_h2[ballon.z_reg_base] < ballon.thetabz_h1[ballon.z_reg_base]))
          {
            Csteq_tot = 0; Csteq_theta_tot = 0; Pz_tot_base = 0;
            for (int i = ballon.z_base; i < (ballon.N_zone + 1); i++)
            {
              Csteq_tot = Csteq_tot + ballon.Vz[i];
              Csteq_theta_tot = Csteq_theta_tot + (ballon.Vz[i]) * ballon.thetabz[i];
              Pz_tot_base = Pz_tot_base + ballon.Pez[i];
            }
            //% Taille de la zone d'eau 1 "base"
            //% On déduit l'énergie nécessaire à la montée en température
            Qreq_sto_base = Math.Max(cw * (Csteq_tot * (ballon.thetac_base - Csteq_theta_tot / Csteq_tot)) + Pz_tot_base, 0);
          }
          else
          {
            Qreq_sto_base = 0;
          }
        }
        else
        {
          Qreq_sto_base = 0;
        }
      }
      // These totals are recomputed and never read afterwards in this method.
      Csteq_tot = 0; Csteq_theta_tot = 0; Pz_tot_base = 0;
      for (int i = ballon.z_base; i < (ballon.N_zone + 1); i++)
      {
        Csteq_tot = Csteq_tot + ballon.Vz[i];
        Csteq_theta_tot = Csteq_theta_tot + (ballon.Vz[i]) * ballon.thetabz[i];
        Pz_tot_base = Pz_tot_base + ballon.Pez[i];
      }
      //% Compteur d'erreur en cas de non couverture du besoin
      nbh = nbh + 1;
      //% On compte le nombre d'heures consécutives ou le besoin n'est pas satisfait ==> PLANTAGE : BESOIN PAS ASSURE
      if (Math.Round(Qw_sto_unit_report, 8) == 0)
      {
        nbh_report = 0;
      }
      else
      {
        nbh_report = nbh_report + 1;
      }

      // More than 24 consecutive hours of unmet demand stop the simulation with an
      // exception.
      if (nbh_report > 24)
      {
        throw (new ArgumentException("Les besoins conventionnels d'ECS ne peuvent pas assurés par la production avec stockage."));
      }
    }

    //%--- Partie commune aux deux ballons ---%//   
    internal void Run_ballon_separe(ballon_stockage ballon, ballon_stockage ballon_appoint,
      double Qw_sto_unit, double theta_cw, double Theta_Max, int h_leg, T5_ELTEDOR_MYRIADE source_amont)
    {
      //% Initialisation du besoin
      Qreq_sto_base = 0;
      Vp_i = 0;
      // Without draw-off, the separate-tank path uses mains water as the inlet temperature.
      theta_entrant = theta_cw;
      //% Stockage de la température une heure avant pour les trois zones d'intérêt
      for (int i = 1; i < 5; i++)
      {
        ballon.thetabz_h2[i] = ballon.thetabz_h1[i];
        ballon.thetabz_h1[i] = ballon.thetabz[i];

        ballon_appoint.thetabz_h2[i] = ballon_appoint.thetabz_h1[i];
        ballon_appoint.thetabz_h1[i] = ballon_appoint.thetabz[i];
      }
      // Sub-step count is the total volume of both tanks divided by a quarter of the smaller tank.
      // Example: 200 and 100 litres give 300 / 25 = 12.
      Nbiter_vp = Convert.ToInt32(Math.Truncate((ballon_appoint.V_tot + ballon.V_tot) / Math.Min(ballon.V_tot / 4, ballon_appoint.V_tot / 4)));

      //% Numéro de l'incrément d'itération
      int j = 1;
      //% Volume d'eau à la température de consigne de la zone échangeur
      V_p = 0;
      //% On ajoute le besoin reporté du pas de temps précédent (pas le besoin en chauffage d'appoint)
      Qw_sto_unit = Qw_sto_unit + Qw_sto_unit_report;
      // Hot water is drawn from the top of the backup tank, which is fed from the top of the base
      // tank, so the step volume is limited by the zones of both tanks.
      if (ballon_appoint.thetabz[4] > Theta_Max)
      {
        //% Besoins par pas de temps d'itération
        Vp_i = Math.Min(Qw_sto_unit / (cw * (ballon_appoint.thetabz[0 + 4] - theta_cw)), ballon_appoint.Vz[1]);
        Vp_i = Math.Min(Vp_i, ballon_appoint.Vz[2]);
        Vp_i = Math.Min(Vp_i, ballon_appoint.Vz[3]);
        Vp_i = Math.Min(Vp_i, ballon_appoint.Vz[4]);
        Vp_i = Math.Min(Vp_i, ballon.Vz[1]);
        Vp_i = Math.Min(Vp_i, ballon.Vz[2]);
        Vp_i = Math.Min(Vp_i, ballon.Vz[3]);
        Vp_i = Math.Min(Vp_i, ballon.Vz[4]);
        theta_entrant = echangeur_eauville_eau_source_amont(theta_cw, source_amont, Vp_i);
        Qw_sto_unit_report = Qw_sto_unit - cw * Vp_i * (ballon_appoint.thetabz[4] - theta_cw);
      }
      else
      {
        Vp_i = 0;
        Qw_sto_unit_report = Qw_sto_unit;
      }
      //% Calcul du volume auxiliaire
      V_p = V_p + Vp_i;
      //% Iteration ballon principal
      ballon.iteration(Nbiter_vp, Vp_i, theta_entrant);
      //% Iteration ballon d'appoint
      ballon_appoint.iteration(Nbiter_vp, Vp_i, ballon.thetabz[4]);
      //% On réalise un deuxième incrément les variations entre deux itérations sont trop faibles
      j++;
      //%--- Cycles suivants de 2 à Nbiter ---%//
      //% S'il y a un déficit entre ce qui se puisé et ce que dois être délivré par le ballon
      while (j <= Nbiter_vp && !(Qw_sto_unit_report == 0))
      {
        Qw_sto_unit = Qw_sto_unit_report;
        if (ballon_appoint.thetabz[4] > Theta_Max)
        {
          //% On calcul le volume à soutirer par pas de temps d'itération
          Vp_i = Math.Min(Qw_sto_unit / (cw * (ballon_appoint.thetabz[4] - theta_cw)), ballon_appoint.Vz[1]);
          Vp_i = Math.Min(Vp_i, ballon_appoint.Vz[2]);
          Vp_i = Math.Min(Vp_i, ballon_appoint.Vz[3]);
          Vp_i = Math.Min(Vp_i, ballon_appoint.Vz[4]);
          Vp_i = Math.Min(Vp_i, ballon.Vz[1]);
          Vp_i = Math.Min(Vp_i, ballon.Vz[2]);
          Vp_i = Math.Min(Vp_i, ballon.Vz[3]);
          Vp_i = Math.Min(Vp_i, ballon.Vz[4]);
          //% On calcul le besoin non délivré qui sera reporté au pas de temps suivant
          Qw_sto_unit_report = Qw_sto_unit - cw * Vp_i * (ballon_appoint.thetabz[4] - theta_cw);
        }
        else
        {
          Vp_i = 0;
          Qw_sto_unit_report = Qw_sto_unit;
        }
        //% Calcul du volume auxiliaire
        V_p = V_p + Vp_i;
        //% Iteration ballon principal
        theta_entrant = echangeur_eauville_eau_source_amont(theta_cw, source_amont, Vp_i);
        ballon.iteration(Nbiter_vp, Vp_i, theta_entrant);
        //% Iteration ballon d'appoint
        ballon_appoint.iteration(Nbiter_vp, Vp_i, ballon.thetabz[4]);
        j++;
      }
      //% S'il y a un besoin de l'échangeur (base) = thermostat en début de zone 1 "zone base"
      if (type_gest_base == T5_ELTEDOR_MYRIADE_Ballon_Data.E_Gestion_ThermostatBallon.Chauffage_De_Nuit)
      {
        // Same night window as the backup, heating from 22h to 5h inclusive.
        if (h_leg > 21 || h_leg < 6)//mettre 6h la lecture de la ligne 27 est a 6h
          fp = 1;
        else
          fp = 0;
      }
      else
      {
        fp = 1;
      }

      //% On définit la masse d'eau soutirée de la cuve par puisage
      double Csteq_tot = 0;
      double Csteq_theta_tot = 0;
      double Pz_tot_base = 0;

      //% Cas où il n'y pas de besoin en bas
      if (fp == 0)
      {
        //% On applique le besoin énergétique de la zone base
        Qreq_sto_base = 0;
      }
      else if (ballon.thetabz_h1[ballon.z_reg_base] < (ballon.thetac_base + (ballon.Pez_h1[ballon.z_reg_base] / (cw * ballon.Vz[ballon.z_reg_base]))))
      {
        //% S'il y a une consommation ou que l'on est dans le cas où il faut réallimenter la zone 2 à 50°C
        //||---Ajouté car boucle infinie !---||
        if ((V_p > 0) || ((ballon.thetabz_h1[ballon.z_reg_base] < (ballon.thetac_base - delta_theta_base))
          || ((ballon.thetac_base - delta_theta_base <= ballon.thetabz_h1[ballon.z_reg_base])
            && (ballon.thetabz_h1[ballon.z_reg_base] < ballon.thetac_base)
              && (ballon.thetabz_h2[ballon.z_reg_base] < ballon.thetabz_h1[ballon.z_reg_base]))))
        {
          Csteq_tot = 0; Csteq_theta_tot = 0; Pz_tot_base = 0;
          //% On définit l'impact des pertes sur la température du ballon.
          for (int i = ballon.z_base; i < (ballon.N_zone + 1); i++)
          {
            //% On ramène les différentes hauteurs d'eau du ballon à un seul élément
            //% Volume du ballon
            Csteq_tot = Csteq_tot + ballon.Vz[i];
            //% Température équivalente du ballon
            Csteq_theta_tot = Csteq_theta_tot + (ballon.Vz[i] * ballon.thetabz[i]);
            //% Pertes thermiques équivalentes.
            Pz_tot_base = Pz_tot_base + ballon.Pez[i];
          }
          //% On ajoute les pertes au niveau de le zone base (1+2) à besoin
          Qreq_sto_base = Math.Max(cw * (Csteq_tot * (ballon.thetac_base - Csteq_theta_tot / Csteq_tot)) + Pz_tot_base, 0);
        }
        else
        {
          Qreq_sto_base = 0;
        }
      }
      else
      {
        Qreq_sto_base = 0;
      }
      Csteq_tot = 0; Csteq_theta_tot = 0; Pz_tot_base = 0;
      for (int i = ballon.z_base; i < (ballon.N_zone + 1); i++)
      {
        //% On ramène les différentes hauteurs d'eau du ballon à un seul élément
        //% Volume du ballon
        Csteq_tot = Csteq_tot + ballon.Vz[i];
        //% Température équivalente du ballon
        Csteq_theta_tot = Csteq_theta_tot + ballon.Vz[i] * ballon.thetabz[i];
        //% Pertes thermiques équivalentes.
        Pz_tot_base = Pz_tot_base + ballon.Pez[i];
      }
      //% Compteur d'erreur en cas de non couverture du besoin
      nbh = nbh + 1;
      //% On compte le nombre d'heures consécutives ou le besoin n'est pas satisfait ==> BESOIN PAS ASSURE
      if (Math.Round(Qw_sto_unit_report, 8) == 0)
      {
        nbh_report = 0;
      }
      else
      {
        nbh_report = nbh_report + 1;
      }
      if (nbh_report > 24)
      {
        throw (new ArgumentException("Les besoins conventionnels d'ECS ne peuvent pas assurés par la production avec stockage."));
      }
    }

    //%--- Fonction permettant de calculer la température d'entrée dans le ballon en fonction de la configuration à laquel-le il est raccordé
    /// <summary>
    /// Echangeur qui refroidit le fluide et réchauffe l'eau du puiage sans prendre en compte le temps
    /// Calcul analytique rapide, on considère qu'il n'y a pas la matière pour refroidir la totalé du volume
    /// d'eau en un petit pas de temps.
    /// </summary>
    private double echangeur_eauville_eau_source_amont(double theta_cw, T5_ELTEDOR_MYRIADE source_amont, double V_p)
    {
      //% Si vérification de la présence d'un fluide en entrée primaire <=> Ballon relié à une production générateur à flux
      if (V_p > 0.001)
      {
        //% Zone 1
        double[] UA_e_ = new double[6];
        // Arrays are indexed 1 to 5 to match the tank's zones; the exchanger conductance is split
        // equally among the five.
        double[] thetaz_ = new double[6];
        for (int i = 1; i < 6; i++)
        {
          //% température du ballon
          thetaz_[i] = ((source_amont.Data as T5_ELTEDOR_MYRIADE_Data).ballon_sto).thetabz[i];
          //% Si la température du fluide primaire est plus faible que la température du ballon au niveau de l'échangeur
          if (theta_cw > thetaz_[1])
          {
            //%la température de sortie de l'eau du puisage revient au 
            temperature_eaudeville[1] = theta_cw;
            // If mains water is warmer than zone 1, no heat is exchanged and mains water passes
            // straight through.
            temperature_eaudeville[5] = theta_cw;
            return theta_cw;
          }
          //% serpentin de chauffe
          UA_e_[i] = ((source_amont.Data as T5_ELTEDOR_MYRIADE_Data).ballon_sto).UA_ech_eaudeville / 5;

          //%% Se rapporter au document "description fonctionnalité échangeur" Partie ballon intégré
          //% température de sortie de l'eau du puisage
          //+++Modif car beaucoup trop simplificatrice
          // La diminution de la température du puisage evolue par bloc de 20% on est assez limité
          //On peut avoir deux fois la même température de sortie dans deux zones différentes.

          //% Calcul de la température de puisage sortie chaudière et entrée du ballon
          if (i == 1)
          {
            // Outlet temperature for each zone is capped at that zone's temperature, and the heat
            // taken is removed from that zone's water in the source tank.
            temperature_eaudeville[i] = Math.Min(theta_cw + (UA_e_[i] * (thetaz_[i] - theta_cw)) / (cw * V_p), thetaz_[i]);
            //% Température du ballon basée
            thetaz_[i] = thetaz_[i] - ((cw * V_p * (temperature_eaudeville[i] - theta_cw)) / (cw * ((source_amont.Data as T5_ELTEDOR_MYRIADE_Data).ballon_sto).Vz[i]));
          }
          else
          {
            temperature_eaudeville[i] = Math.Min(temperature_eaudeville[i - 1] + (UA_e_[i] * (thetaz_[i] - temperature_eaudeville[i - 1])) / (cw * V_p), thetaz_[i]);
            //%Température du ballon echangeur principal
            thetaz_[i] = thetaz_[i] - ((cw * V_p * (temperature_eaudeville[i] - temperature_eaudeville[i - 1])) / (cw * ((source_amont.Data as T5_ELTEDOR_MYRIADE_Data).ballon_sto).Vz[i]));
          }

          //% variable utilisé pour la mise à jour des températures du ballon
          ((source_amont.Data as T5_ELTEDOR_MYRIADE_Data).ballon_sto).thetabz[i] = thetaz_[i];

        }
        //% si la température de sortie du puisage et supérieur la température d'entrée le fluide primère dans le ballon
        return temperature_eaudeville[5];
      }
      //% dans le cas ou l'on a pas de prise d'eau du ballon on réinjecte l'eau dans l'échangeur
      temperature_eaudeville[1] = 0;
      // With a draw below 0.001 the exchanger is treated as idle and reports 0 °C in its trace
      // slots.
      temperature_eaudeville[5] = 0;
      return theta_cw;
    }

    internal void Initialize()
    {
      if (Statut_Delta_Theta_Base == T5_ELTEDOR_MYRIADE_Ballon_Data.E_Valeur_Declaree_Def.Valeur_Par_Defaut)
      {
        // The default base hysteresis is 2 K.
        delta_theta_base = 2.0;
      }
      else
      {
        delta_theta_base = delta_theta_base;
      }
    }
    #endregion
  }
}
