using RT2012.Extensions;
using System;
using System.Linq;
using static WELVILIN.WELVILIN_Data;
using System.Xml.Serialization;

namespace WELVILIN
{
    /// <summary>
    /// Single-zone storage tank: arrays are sized 5 but only index 1 is used as the water zone, so
    /// index 0 and 2..4 stay at zero unless z_base or z_ap point elsewhere.
    /// </summary>
    [XmlRoot("ballon_stockage")]
    public class ballon_stockage
    {


        /// <summary>
        /// Capacité volumique de l'eau du ballon en kcal / (m3 K)
        /// </summary>
        internal const double rhow = 1000 / 1000;
        /// <summary>
        /// Capacité thermique massique de l'eau en Wh / (kg K)
        /// </summary>
        internal const double cw = 1.163;

        #region Variables internes

        #region Tableaux exploitées

        /// <summary>
        /// Volume de la zone i en m3
        /// </summary>
        internal double[] Vz;

        /// <summary>
        /// Coefficient de déperditions thermiques pour la zone i en Wh / (K.h)
        /// </summary>
        internal double[] Uz;

        /// <summary>
        /// Quantité d’énergie perdue à travers d’enveloppe du ballon de la zone i en Wh / h
        /// </summary>
        internal double[] Pez;

        /// <summary>
        /// Quantité d’énergie perdue à travers d’enveloppe du ballon de la zone i au pas précédent en Wh / h
        /// </summary>
        internal double[] Pez_h1;

        /// <summary>
        /// Hauteur relative à l’échangeur
        /// </summary>
        internal double hrel_ech;

        /// <summary>
        /// Indice du ballon où est situé l’échangeur
        /// </summary>
        internal int z_ech;

        /// <summary>
        /// Hauteur relative restante pour l’échangeur
        /// </summary>
        internal double hrel_rest;


        /// <summary>
        /// Indice maximal du ballon où est situé l’échangeur
        /// </summary>
        internal int z_max_ech;

        /// <summary>
        /// Hauteur relative de la zone
        /// </summary>
        internal double[] hrel_z;

        /// <summary>
        /// Température moyenne de l’échangeur pour l’appoint en °C
        /// </summary>
        internal double thetab_moy_ech;
        #endregion

        #region Propriétés

        /// <summary>
        /// Volume total du ballon en m3
        /// </summary>
        [XmlIgnore]
        public double V_tot { get; set; }

        /// <summary>
        /// Valeur de faux besoin
        /// </summary>
        [XmlIgnore]
        public E_Valeur_Saisie_Def Statut_faux { get; set; }

        /// <summary>
        /// Légende :f_aux = Faux besoins (%)
        /// Valeur certifiée ou justifiée par défaut : 0,5
        /// Valeurs saisies par l'utilisateur : ]0 - 1] %
        /// Unité : %
        /// Type : number
        /// </summary>
        [XmlIgnore]
        public double f_aux { get; set; }

        /// <summary>
        /// Valeur de coefficient de déperditions thermques du ballon
        /// </summary>
        [XmlIgnore]
        public E_Valeur_Certifiee_Justifiee_Def_Ballon Valeur_Certifiee_Justifiee_Defaut { get; set; }

        /// <summary>
        /// Légende :UA_s = Coefficient de pertes du ballon spécifique (W/K)
        /// Calcul: 
        /// Valeur justifiée par défaut : 
        /// Valeur certifié par défaut : 
        /// Valeurs saisies par l'utilisateur : [0,2 * Vtot * rho * cpw - SQRT(1,3*0,1*(Vtot*rho*cpw)²)] - 10 W/K
        /// Unité : W/K
        /// Type : number
        /// </summary>
        [XmlIgnore]
        public double UA_s { get; set; }

        /// <summary>
        /// Température maximale du ballon.
        /// </summary>
        [XmlIgnore]
        public double Theta_Max
        {
            get;
            set;
        }

        [XmlIgnore]
        public int z_base { get; set; }
        [XmlIgnore]
        public int z_reg_base { get; set; }
        [XmlIgnore]
        public int z_ap { get; set; }
        [XmlIgnore]
        public int z_reg_ap { get; set; }
        public double hrel_ech_base { get; set; }
        public double hrel_ech_ap { get; set; }

        #endregion

        #region Variables d'entrée

        /// <summary>
        /// Température de l'eau entrante
        /// </summary>
        internal double theta_entrant { get; set; }

        /// <summary>
        /// Tableau de temperatures de l'eau dans le ballon
        /// </summary>
        internal double[] thetabz { get; set; }

        /// <summary>
        /// Température de l’eau dans chaque zone Z à l’heure précédente en °C
        /// </summary>
        internal double[] thetabz_h1 { get; set; }

        /// <summary>
        /// Température de l’eau dans chaque zone Z à 2 heures précédente en °C
        /// </summary>
        internal double[] thetabz_h2 { get; set; }

        /// <summary>
        /// Nombre d'iterations pour les VP
        /// </summary>
        internal double Nb_iter_vp { get; set; }

        #endregion

        #region Variables de sortie 

        /// <summary>
        /// Quantité d’énergie neutralisée pour chaque zone en Wh / h
        /// </summary>
        internal double[] Q_i_z { get; set; }

        /// <summary>
        /// Température de l'ambiance du ballon
        /// </summary>
        internal double theta_ambiant { get; set; }

        #endregion

        #endregion

        #region Méthodes


        /// <summary>
        /// Initialisation du ballon rempli
        /// </summary>
        internal void Initialize()
        {
            // All per-zone arrays are recreated here, so any temperatures or losses from a
            // previous run are discarded; Initialize must run before iteration or Init_OnNewHour,
            // which index these arrays.
            Vz = new double[5];
            Uz = new double[5];
            Pez = new double[5];
            Pez_h1 = new double[5];

            thetabz = new double[5];
            thetabz_h1 = new double[5];
            thetabz_h2 = new double[5];
            hrel_z = new double[5];

            Q_i_z = new double[5];


            #region Faux besoins


            if (Statut_faux == E_Valeur_Saisie_Def.Valeur_Par_Defaut)
            {
                // Default status forces 0.5; any other status keeps the value already entered.
                f_aux = 0.5;
            }
            else
            {
                f_aux = f_aux;
            }

            #endregion

            #region Volume de chaque zone
            // With one zone the whole tank volume sits in zone 1; V_tot must be non-zero, as later
            // steps divide by it and by Vz[1].
            Vz[1] = V_tot;
            #endregion

            #region Coefficient de déperditions thermiques pour la zone i

            if (Valeur_Certifiee_Justifiee_Defaut == E_Valeur_Certifiee_Justifiee_Def_Ballon.Valeur_Certifiee_Ballon)
            {
                UA_s = UA_s;
            }
            else if (Valeur_Certifiee_Justifiee_Defaut == E_Valeur_Certifiee_Justifiee_Def_Ballon.Valeur_Justifiee_Ballon)
            {
                // A justified value is penalised by 10 % relative to a certified one.
                UA_s = 1.1 * UA_s;
            }
            else if (Valeur_Certifiee_Justifiee_Defaut == E_Valeur_Certifiee_Justifiee_Def_Ballon.Valeur_Par_Defaut_Ballon)
            {
                // Default loss coefficient grows with volume to the power 0.55 (the engine's
                // default, 0.189 × V^0.55 / 1.08 W/K). Example: V_tot = 200 l gives UA40 ≈ 3.48,
                // U ≈ 1000 × 3.48 / 9000 ≈ 0.387, UA_s ≈ 0.387 × 200 / 24 ≈ 3.2 W/K.
                double UA40 = 0.189 * Math.Pow(V_tot, 0.55);
                double U = 1000 * UA40 / (45 * V_tot);
                UA_s = U * V_tot / 24;
            }


            #endregion


            #region Températures

            // Loss coefficient is shared out by volume share; with one zone Uz[1] equals UA_s. All
            // three temperature histories start at 54 °C so the first exchanger mean is not pulled
            // toward zero.
            for (int i = 1; i <= 1; i++)
            {
                Uz[i] = UA_s * Vz[i] / V_tot;

                thetabz_h2[i] = thetabz_h1[i] = thetabz[i] = 54;
            }
            #endregion
        }

        #region Itérations


        /// <summary>
        /// Calcul itératif du ballon rempli
        /// </summary>
        internal void iteration(int i, double V_p, double theta_entrant)
        {
            #region Calcul si pas de zone



            #region Versions experts


            // Drawing V_p of cold water replaces that volume at theta_entrant. Example: Vz = 0.2,
            // V_p = 0.05, 54 °C tank, 10 °C inlet gives (54 × 0.15 + 10 × 0.05) / 0.2 = 43 °C. V_p
            // larger than Vz[z] makes the weight on the old temperature negative.
            for (int z = 1; z <= 1; z++)
            {
                if (z == 1)
                    thetabz[z] = (thetabz[z] * (Vz[z] - V_p) + theta_entrant * V_p) / Vz[z];
                else
                    thetabz[z] = (thetabz[z] * (Vz[z] - V_p) + thetabz[z - 1] * V_p) / Vz[z];
            }


            for (int z = 1; z <= 1; z++)
            {
                // The tank temperature is capped at Theta_Max after mixing and again after
                // heating.
                thetabz[z] = Math.Min(thetabz[z], Theta_Max);
            }


            #endregion

            #endregion
        }

        internal void iteration_finale(int zone_generateur, double Q_generateur)
        {
            // Both generator slots are cleared first so energy from the previous call is not
            // counted again; if z_base equals z_ap this is one slot.
            Q_i_z[z_base] = Q_i_z[z_ap] = 0;

            if (zone_generateur == 0) // base
            {
                Q_i_z[z_base] = Q_generateur;
                 
                for (int z = 1; z <= 1; z++)
                {
                    // Base heating subtracts the envelope loss Pez computed at the hour start;
                    // appoint heating adds energy only, so the loss is taken once per hour through
                    // the base branch. Only zone 1 is updated, so energy stored at a z_base or
                    // z_ap other than 1 never changes a temperature.
                    thetabz[z] = (thetabz[z] + ((Q_i_z[z]) - Pez[z]) / (cw * Vz[z]));
                }
            }
            else // appoint
            {
                Q_i_z[z_ap] = Q_generateur;
                
                for (int z = 1; z <= 1; z++)
                {
                    thetabz[z] = (thetabz[z] + ((Q_i_z[z])) / (cw * Vz[z]));
                }
            }

            for (int z = 1; z <= 1; z++)
            {
                thetabz[z] = Math.Min(thetabz[z], Theta_Max);
            }
        }
        #endregion


        internal double calcul_temp_moyenne_echangeur(int type_generateur)
        {
            if (type_generateur == 0)
            {
                // The generator type picks which zone index and relative exchanger height are
                // used; 0 selects the base generator.
                z_ech = z_base;
                hrel_ech = hrel_ech_base;
            }
            else
            {
                z_ech = z_ap;
                hrel_ech = hrel_ech_ap;
            }
            z_max_ech = 0;
            hrel_rest = 0;

            // Each zone's relative height is its share of the total volume.
            for (int iz = 1; iz < 1 + 1; iz++)
            {
                hrel_z[iz] = Vz[iz] / V_tot;
            }

            //Pour les situations [A1] et [B1] (hrel_ech=0)
            if (hrel_ech == 0)
            {
                // A zero exchanger height means the exchanger sits entirely in zone z_ech, so its
                // mean is that zone's mean over the hour.
                z_max_ech = z_ech;
                hrel_rest = hrel_ech;
            }
            else
            {
                // Adds zones above z_ech until their cumulative relative height reaches hrel_ech;
                // hrel_rest is the share of the topmost zone z_max_ech still covered. With N_zone
                // = 1 and z_ech = 1 only zone 1 is examined and z_max_ech becomes 1.
                for (int iz = 0; iz <= N_zone - z_ech; iz++)
                {
                    double HREL = 0;

                    for (int iza = z_ech; iza <= z_ech + iz; iza++)
                    {
                        HREL += hrel_z[iza];
                    }

                    if (hrel_ech <= HREL)
                    {
                        z_max_ech = z_ech + iz;

                        double HREL2 = 0;
                        for (int z = z_ech; z <= z_max_ech - 1; z++)
                        {
                            HREL2 += hrel_z[z];
                        }
                        hrel_rest = hrel_ech - HREL2;
                        break;
                    }
                    else
                    {
                        if (iz >= N_zone - z_ech)
                        {
                            // Thrown when the exchanger is taller than the zones above z_ech can
                            // hold.
                            throw new ArgumentException("La hauteur de l’échangeur est trop élevée.", "z_ech");
                        }
                    }
                }
            }
            //Pour les situations [A1] et [B1] (hrel_ech=0)
            if (hrel_ech == 0)
            {
                // The mean is taken between the previous-hour and current temperatures, averaging
                // over the time step.
                thetab_moy_ech = (thetabz_h1[z_ech] + thetabz[z_ech]) / 2;
            }

            else
            {
                double temperat = 0;

                for (int i = z_ech; i < z_max_ech; i++)
                {
                    temperat += hrel_z[i] * ((thetabz_h1[i] + thetabz[i]) / 2);
                }

                // Weighted mean over the covered zones, with the partial top zone weighted by
                // hrel_rest, then divided by hrel_ech so the weights sum to one.
                thetab_moy_ech = (temperat + hrel_rest * (thetabz_h1[z_max_ech] + thetabz[z_max_ech]) / 2) / hrel_ech;
            }
            return thetab_moy_ech;
        }



        #region Evennements

        /// <summary>
        /// En fin d'heure
        /// </summary>
        internal void Init_OnNewHour()
        {
            #region Calcul de la perte entre le pas de temps

            for (int z = 1; z <= 1; z++)
            {
                // The previous loss is kept before recomputing it from the current temperature and
                // ambient; this must run once per hour before iteration_finale uses Pez.
                Pez_h1[z] = Pez[z];
                Pez[z] = Uz[z] * (thetabz[z] - theta_ambiant);
            }

            #endregion
        }


        #endregion



        #region Technique

        [XmlIgnore]
        public int N_zone = 1;
        internal double thetac_base = 58;
        internal double thetac_ap = 58;

        #endregion
        #endregion
    }
}
