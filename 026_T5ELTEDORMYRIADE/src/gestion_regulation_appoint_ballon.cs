using System;
using System.Xml.Serialization;

namespace T5_ELTEDOR_MYRIADE
{
  /// <summary>
  /// Computes the heat the backup heater must supply to the backup zone this hour, from the
  /// draw-off volume and the zone temperatures saved over the last two hours.
  /// </summary>
  internal class gestion_regulation_appoint_ballon
  {
    #region Properties

    //Capacité calorifique massique spécifique de l'eau en kWh/m3/K
    internal const double cw = 1.163;
    //Masse volumique de l'eau en kg/m3
    internal const double rhow = 1.0;

    [XmlIgnore()]
    public T5_ELTEDOR_MYRIADE_Ballon_Data.E_Gestion_ThermostatBallon type_gest_ap { get; set; }
    [XmlIgnore()]
    public T5_ELTEDOR_MYRIADE_Ballon_Data.E_Valeur_Declaree_Def Statut_Delta_Theta_Appoint { get; set; }
    [XmlIgnore()]
    public double delta_theta_ap { get; set; }

    #endregion Properties

    internal double Qreq_sto_ap;
    internal double fp_ap;

    #region Methods

    internal void Run(ballon_stockage ballon, double V_p, int h_leg)
    {
      //% Analyse du futur besoin au pas de temps suivant au niveau de l'hauteur de régulation de l'appoint
      Qreq_sto_ap = 0;

      if (type_gest_ap == T5_ELTEDOR_MYRIADE_Ballon_Data.E_Gestion_ThermostatBallon.Chauffage_De_Nuit)
      {
        // Night-heating mode only allows heating from 22h to 5h inclusive; at 6h and through 21h
        // the backup stays off.
        if (h_leg > 21 || h_leg < 6)//mettre 6h la lecture de la ligne 27 est a 6h
        {
          //%on chauffe
          fp_ap = 1;
        }
        else
        {
          //%on chauffe pas
          fp_ap = 0;
        }
      }
      else
      {
        //%on chauffe
       fp_ap = 1;
      }
      //% Si il n'y a pas de besoin d'appoint rien ne se passe
      if (fp_ap == 0)
      {
        // With the heater off, the requirement stays at zero even when water was drawn, so the
        // deficit shows up only in the tank temperatures.
        Qreq_sto_ap = 0;
        return;
      }
      ///Condition pour qu'il y est un besoin d'appoint
      /// Il faut que de la puissance soit prélevé ou que l'on soit dans les conditions ce cas PC_Ballonection de la légionellose 
      if (V_p > 0 || ballon.thetabz[ballon.z_reg_ap] < ballon.thetac_ap - delta_theta_ap || ((ballon.thetac_ap - delta_theta_ap <= ballon.thetabz_h1[ballon.z_reg_ap] && ballon.thetabz_h1[ballon.z_reg_ap] < ballon.thetac_ap) && (ballon.thetabz_h2[ballon.z_reg_ap] < ballon.thetabz_h1[ballon.z_reg_ap])))
      {
        //% On définit la masse d'eau soutirée de la cuve par puisage
        double Csteq_tot = 0;
        // Volume-weighted mean temperature from z_ap up to the top zone N_zone; the requirement is
        // the energy to bring that whole volume to thetac_ap. Example: 0.1 m3 at 45 °C with
        // thetac_ap 55 gives 1.163 × 0.1 × 10 = 1.163 kWh.
        double Csteq_theta_tot = 0;
        //% On définit la masse d'eau soutirée de la cuve par l'échangeur
        for (int i = ballon.z_ap; i < (ballon.N_zone + 1); i++)
        {
          Csteq_tot = Csteq_tot + ballon.Vz[i];
          Csteq_theta_tot = Csteq_theta_tot + ballon.Vz[i] * (ballon.thetabz[i]);
        }

        //% On calcul la quantité d'énergie nécessaire à la montée en température au niveau de l'hauteur de régulation
        Qreq_sto_ap = Math.Max(cw * (Csteq_tot * (ballon.thetac_ap - Csteq_theta_tot / Csteq_tot)), 0);
      }
      else
      {
        Qreq_sto_ap = 0;
      }
    }

    /// <summary>
    /// Must run before the first Run so that delta_theta_ap holds the default hysteresis when the
    /// value was not declared.
    /// </summary>
    internal void Initialize()
    {
      if (Statut_Delta_Theta_Appoint == T5_ELTEDOR_MYRIADE_Ballon_Data.E_Valeur_Declaree_Def.Valeur_Par_Defaut)
      {
        // The default hysteresis is 2 K, so with thetac_ap at 55 the heater restarts once the
        // regulation zone falls below 53 °C.
        delta_theta_ap = 2.0;
      }
      else
      {
        delta_theta_ap = delta_theta_ap;
      }
    }
    #endregion
  }
}
