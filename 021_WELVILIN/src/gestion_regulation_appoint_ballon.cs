using RT2012.Extensions;
using RentaRo;
using System;
using System.Linq;
using static WELVILIN.WELVILIN_Data;

namespace WELVILIN
{
public class gestion_regulation_appoint_ballon
{
	//paramètres
    internal const double cw = 1.163;
    internal const double rhow = 1;     // Masse volumique de l'eau en kg/l

	// Variables internes
	internal double Qreq_sto_ap; //besoin d'appoint réel pour chauffer l'eau   
    private double fp_ap;    //facteur de pertes de mise à disposition (appoint): 1 pour un appoint ECS, 0 pour un appoint gelées éviters 
    [System.Xml.Serialization.XmlIgnore]
    public E_Valeur_Declaree_Def Statut_Delta_Theta_Appoint
    { get; set; }

    [System.Xml.Serialization.XmlIgnore]
    public double delta_theta_ap
    {
        get;
        set;
    }

    internal void Run(ballon_stockage ballon, double Qw_sto_unit, double V_p, int h_leg)
    {        
		// fp_ap is always 1 here, so the branch below with no backup never runs.
		fp_ap = 1;
        
        if (fp_ap == 0)
        {
			Qreq_sto_ap = 0;
		}
		else
        { //condition de déclenchement de l'appoint
			// The backup runs if there is any draw-off volume, if the control zone is below the
			// setpoint minus the hysteresis, or if it is inside the hysteresis band and cooled
			// between the two previous steps. Non-short-circuit & is used, so all three
			// comparisons are always evaluated.
			if (V_p > 0 || 
                    ballon.thetabz[ballon.z_reg_ap] < ballon.thetac_ap - delta_theta_ap || 
                        ((ballon.thetac_ap - delta_theta_ap <= ballon.thetabz_h1[ballon.z_reg_ap]) & 
                         (ballon.thetabz_h1[ballon.z_reg_ap] < ballon.thetac_ap) & 
                         (ballon.thetabz_h2[ballon.z_reg_ap] < ballon.thetabz_h1[ballon.z_reg_ap])))
            {
                // calcul de la température du ballon eau chaude sanitaire
                double Vtemp = 0, tetatemp = 0;
                // The energy needed to bring every zone from z_ap to N_zone up to the backup
                // setpoint, using their volume-weighted mean temperature. Vtemp must be above 0,
                // or the division gives NaN.
                for (int i = ballon.z_ap; i < ballon.N_zone + 1; i++)
                {
                    Vtemp = Vtemp + ballon.Vz[i];
                    tetatemp = tetatemp + (ballon.Vz[i] * ballon.thetabz[i]);
                }
                // 1.163 Wh per litre per K. Example: 100 l at a mean of 50 °C heated to 55 °C
                // gives 581.5 Wh. When no trigger condition holds, Qreq_sto_ap keeps its previous
                // value.
                Qreq_sto_ap = Math.Max(cw * (Vtemp * (ballon.thetac_ap - tetatemp / Vtemp)), 0);
            }
		}
	}

    internal void Initialize()
    {
        // The default hysteresis is 2 K. Otherwise the declared value stays as it is.
        if (Statut_Delta_Theta_Appoint == E_Valeur_Declaree_Def.Valeur_Par_Defaut)
            delta_theta_ap = 2;
        else
            delta_theta_ap = delta_theta_ap;                        
    }
}
}
