/*
 * Models heat recovery from a field of geothermal wells, and declares the exported data object
 * that carries the parameters of a recovery-loop generator. Recup_sol is used in a set order: fill
 * its inputs and fluid properties, call Initialise to build the twelve monthly soil temperatures
 * and the soil volume, then call Calcul_recup_sol at each time step with the loop flow, inlet
 * temperature and month to get the outlet temperature and the recovered power.
 * Initialise_fichier_recup_sol and Ecriture_fichier_recup_sol append a tab-separated header and
 * one row per step to a text file. T5_Elvilio_IxneRa_Gen_BE_Data holds the user parameters with
 * RentaRo metadata and reports fixed fluid, mode and temperature-bound identifiers. Its emitter
 * matrix ECS_EU is stored as an Eauxusees object and converted to a two-dimensional array and to a
 * semicolon-separated string so that it can be written to XML.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.ComponentModel;
using RT2012.Extensions;
using RentaRo;
using System.Xml.Serialization;
using System.ComponentModel.Composition;
using System.IO;

namespace T5_Elvilio_IxneRa_Gen_BE
{

    /// <summary>
    /// Computes, for one time step, the water temperature leaving a field of N_puits identical
    /// wells and the power exchanged with the soil. Shared state runs in one direction: Initialise
    /// fills theta_b and Vcg, Calcul_recup_sol overwrites the per-step fields and outputs, and
    /// Ecriture_fichier_recup_sol reads them.
    /// </summary>
    internal class Recup_sol
    {
        /// <summary>
        /// Relative name, so the file is created in the process working directory. Both writers
        /// open it in append mode and close it after one line, so rows accumulate across calls and
        /// across runs.
        /// </summary>
        const string Cst_Nom_Fichier_Debug_Extension_Excel = "Sortie_recup_sol.txt";

        /// <summary>
        /// Coefficients of the grout resistance in Calcul_recup_sol: ee = 1 / (beta0 *
        /// (rb/rp_e)^beta1 * kg).
        /// </summary>
        const double beta0 = 17.44;
        const double beta1 = -0.6052;

        double Tsol;      //    Tsol:  température du sol à proximité du puits [°C]
        double Vcg;      //    Vcg:   volume géothermique concerné [m3]

        /// <summary>
        /// These four fields and Rp are reset to 0 at the start of each Calcul_recup_sol and then
        /// hold that step's values until the next call, which is what Ecriture_fichier_recup_sol
        /// writes out.
        /// </summary>
        double mQm_eau;   //         :  débit massique de l'eau dans les puits [kg/s]
        double mQeau;   //         :  débit de l'eau dans les puits [m3/h]
        double mTee;     //         :  température de l'eau entrant dans les puits [°C]
        double Rp;        //         :  résistance thermohydraulique du puits [K.m/W]

        /// <summary>
        /// Writes the header row of the debug file. Each call appends another header, so it is
        /// meant to run once before the first Ecriture_fichier_recup_sol; its eleven columns are in
        /// the same order as the values written there.
        /// </summary>
        public void Initialise_fichier_recup_sol()
        {

            StreamWriter fichier_debug = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel, true);

            String sortie = "Mois";
            sortie = sortie + "\t" + "Jour du mois";
            sortie = sortie + "\t" + "Pas de temps";
            sortie = sortie + "\t" + "debit_eau(kg/s)";
            sortie = sortie + "\t" + "debit_eau(m3/h)";
            sortie = sortie + "\t" + "Teau_entree(°C)";
            sortie = sortie + "\t" + "Teau_sortie(°C)";
            sortie = sortie + "\t" + "Puis recup(W)";
            sortie = sortie + "\t" + "Tsol(°C)";
            sortie = sortie + "\t" + "Resistance sol(K/W)";
            sortie = sortie + "\t" + "Vcg(m3)";

            fichier_debug.WriteLine(sortie);

            fichier_debug.Close();
        }

        /// <summary>
        /// Appends one tab-separated row describing the last Calcul_recup_sol call, together with
        /// NumMois, NumJour and Pastemps, which the caller sets. Convert.ToString formats doubles
        /// with the current culture, so the decimal separator depends on the machine settings.
        /// </summary>
        public void Ecriture_fichier_recup_sol()
        {

            StreamWriter fichier_debug = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel, true);

            String sortie = Convert.ToString(NumMois);
            sortie = sortie + "\t" + Convert.ToString(NumJour);
            sortie = sortie + "\t" + Convert.ToString(Pastemps);
            sortie = sortie + "\t" + Convert.ToString(mQm_eau);
            sortie = sortie + "\t" + Convert.ToString(mQeau);
            sortie = sortie + "\t" + Convert.ToString(mTee);
            sortie = sortie + "\t" + Convert.ToString(Tes_recup_sol);
            sortie = sortie + "\t" + Convert.ToString(Qtot_recup_sol);
            sortie = sortie + "\t" + Convert.ToString(Tsol);
            sortie = sortie + "\t" + Convert.ToString(Rp);
            sortie = sortie + "\t" + Convert.ToString(Vcg);

            fichier_debug.WriteLine(sortie);

            fichier_debug.Close();
        }

        #region Accesseurs en entrée

        /// <summary>
        /// Inputs read by Initialise (dsep, H_puits, N_puits, theta_min_sol, theta_max_sol,
        /// Id_mois_mini_sol) and by Calcul_recup_sol (rb, rp_i, rp_e, kp, kg, H_puits, N_puits).
        /// They are excluded from XML and must be set before those calls.
        /// </summary>
        [XmlIgnore]
        public double dsep { get; set; }        // distance entre chaque puits géothermique [m]
        [XmlIgnore]
        public double H_puits { get; set; }     // profondeur des puits géothermiques [m]
        [XmlIgnore]
        public double rb { get; set; }          // rayon des puits géothermiques [m]
        [XmlIgnore]
        public double rp_i { get; set; }        // rayon intérieur du tuyaux [m]
        [XmlIgnore]
        public double rp_e { get; set; }        // rayon extérieur du tuyau [m]
        [XmlIgnore]
        public double kp { get; set; }          // conductivité thermique paroi tuyau [W/m.K]
        [XmlIgnore]
        public double kg { get; set; }          // conductivité du coulis [W/m.K]
        [XmlIgnore]
        public int N_puits { get; set; }        // nombre de puits géothermiques [-] 
        [XmlIgnore]
        public double theta_min_sol { get; set; }     //    theta_min:      Température minimale de l'air extérieur  [°C] 
        [XmlIgnore]
        public double theta_max_sol { get; set; }     //    theta_max:      Température maximale de l'air extérieur  [°C] 
        /// <summary>
        /// One-based month whose theta_b entry receives theta_min_sol. It is a double, so a
        /// fractional value shifts the monthly curve between months.
        /// </summary>
        [XmlIgnore]
        public double Id_mois_mini_sol { get; set; }  //    Id_mois_mini:   Numéro du mois le plus froid [-] 
        [XmlIgnore]
        public double Cv_sol { get; set; }      //    Cvsol:  Chaleur volumique du sol [J.K-1.m-3] 

        #endregion

        #region Accesseurs Globaux calcul

        /// <summary>
        /// Used only to label the debug row; no calculation reads them.
        /// </summary>
        [XmlIgnore]
        public RT2012.Extensions.RT_Mois NumMois { get; set; }
        [XmlIgnore]
        public int NumJour { get; set; }
        [XmlIgnore]
        public int Pastemps { get; set; }
        /// <summary>
        /// Calcul_recup_sol divides by rho_boucle, mu_boucle and lambda_boucle, so a zero value
        /// gives infinity or NaN in the results, since double division does not throw.
        /// </summary>
        [XmlIgnore]
        public double rho_boucle { get; set; }  //    rho_boucle:      Masse volumique de l'eau à sortir            [kg/m3] 
        [XmlIgnore]
        public double Cpe_boucle { get; set; }  //    Cpe_boucle:      Chaleur spécifique de l'eau à sortir         [J.K-1.kg-1] 
        [XmlIgnore]
        public double lambda_boucle { get; set; } //    lambda_boucle:   Conductivité thermique de l'eau à sortir     [W.m-1.K-1] 
        [XmlIgnore]
        public double mu_boucle { get; set; }   //      mu_boucle:       Viscosité dynamique de l'eau à sortir        [kg.m-1.s-1]
        /// <summary>
        /// Soil temperature per month, index 0 for month 1. Until Initialise runs every entry is 0,
        /// and Calcul_recup_sol then uses Tsol = 0.
        /// </summary>
        double[] theta_b = new double[12];  //    Température de l'eau dans la boucle en fonction des mois (air extérieur)

        #endregion 

        #region Accesseurs en sortie

        /// <summary>
        /// Written only by Calcul_recup_sol, which sets both to 0 first; with zero flow the
        /// recovered power stays 0.
        /// </summary>
        public double Tes_recup_sol { get; private set; }   //     Tes_recup_sol:  Température de sortie de l'eau dans la boucle [°C]
        public double Qtot_recup_sol { get; private set; }  //     Qtot_recup_sol: Puissance récupérée sur la boucle [W]

        #endregion


        /// <summary>
        /// Derives the soil volume and a sinusoidal soil temperature for each month from its annual
        /// mean, half-range and coldest month. It must run after the inputs are set and before
        /// Calcul_recup_sol.
        /// </summary>
        public void Initialise()
        {
            double thetam = 0.0;
            double dtheta = 0.0;
            double arg = 0.0;

            // Cylinder of radius 0.525 * dsep around each well, times depth and well count.
            // Example: dsep = 6 m gives a radius of 3.15 m and an area of 31.17 m2; with H_puits =
            // 100 and N_puits = 10, Vcg is about 31,172 m3.
            Vcg = Math.PI * Math.Pow(0.525 * dsep, 2) * H_puits * N_puits;

            // Initialisation de la température de la nappe profonde
            thetam = (theta_min_sol + theta_max_sol) / 2.0;
            dtheta = (theta_max_sol - theta_min_sol) / 2.0;
            // The phase puts the sine minimum on month Id_mois_mini_sol: for month m the angle is
            // 2*pi*m/12 + pi*(1.5 - Id/6), which equals 3*pi/2 when m = Id. Example: min 10, max
            // 14, Id = 1 gives thetam 12 and dtheta 2, January 10 °C and July 14 °C.
            arg = Math.PI * (1.5 - Id_mois_mini_sol / 6.0);

            // pi/6 is 2*pi*1/12, so month 1 follows the same formula as the loop below with i = 0.
            theta_b[0] = thetam + dtheta * Math.Sin(Math.PI / 6.0 + arg);

            for (int i = 1; i <= 11; i++)
            {
                theta_b[i] = thetam + dtheta * Math.Sin(2.0 * Math.PI * (i + 1) / 12.0 + arg);
            }
        }


        /// <summary>
        /// Computes one step. debit_eau is the loop flow in m3/h, Tee the inlet water temperature
        /// in °C and nummois_h the month from 1 to 12. ind_unites is not read. The result goes to
        /// Tes_recup_sol and Qtot_recup_sol, and the intermediate values stay in the fields for the
        /// debug row.
        /// </summary>
        public void Calcul_recup_sol(double ind_unites, double debit_eau, double Tee, int nummois_h)
        {
            // Clears the previous step so that a failing call leaves no stale values in the
            // fields.
            mQm_eau = 0.0;
            mQeau = 0.0;
            mTee = 0.0;
            Rp = 0.0;
            Tes_recup_sol = 0.0;
            Qtot_recup_sol = 0.0;

            double h = 0.0;     //         :  coefficient de convection forcée dans un tube [W/m2/K]
            double vc = 0.0;    //         :  vitesse de l'eau dans le tuyau [m/s]
            double reb = 0.0;   //         :  critère de reynolds de l'eau [-]
            double pr = 0.0;    //         :  critère de plandtl de l'eau [-]
            double nu = 0.0;    //         :  coefficient de nusselt [-]
            double aa = 0.0, bb = 0.0, cc = 0.0, dd = 0.0, ee = 0.0, ff = 0.0, gg = 0.0;

            mTee = Tee;
            mQeau = debit_eau;
            // Converts m3/h to kg/s. Example: 1.8 m3/h with rho 1000 kg/m3 gives 0.5 kg/s.
            mQm_eau = debit_eau * rho_boucle / 3600.0;
            // nummois_h is one-based; a value outside 1..12 throws IndexOutOfRangeException.
            Tsol = theta_b[nummois_h - 1];
            // Mean velocity of the whole mass flow through one tube of radius rp_i. Example: 0.5
            // kg/s, rho 1000, rp_i = 0.013 m gives an area of 5.31e-4 m2 and vc about 0.94 m/s.
            vc = mQm_eau / (rho_boucle * Math.PI * Math.Pow(rp_i, 2));
            // Reynolds number on the inner diameter. Example continued: 0.026 * 1000 * 0.94 /
            // 0.001 is about 24,490.
            reb = 2.0 * rp_i * rho_boucle * vc / mu_boucle;
            // Prandtl number; with Cp 4180, mu 0.001 and lambda 0.6 it is about 6.97.
            pr = Cpe_boucle * mu_boucle / lambda_boucle;

            // Re above 5000 selects the turbulent correlation; 5000 itself and below is handled as
            // laminar, including zero flow.
            if (reb > 5000.0)     // //ecoulement turbulent
            {
                // With Re 24,490 and Pr 6.97, nu = 0.021 * 3245 * 2.305, about 157.
                nu = 0.021 * Math.Pow(reb, 0.8) * Math.Pow(pr, 0.43);
            }
            else     //ecoulement laminaire
            {
                // Both power terms have exponent 0.0, and Math.Pow returns 1 for a zero exponent,
                // so nu is 1.86 here whatever the flow.
                nu = 1.86 * Math.Pow(reb * pr, 0.0) * Math.Pow(rp_i / H_puits, 0.0);
            }

            // Convective coefficient from the Nusselt number on diameter 2 * rp_i: nu 157, lambda
            // 0.6, rp_i 0.013 gives h about 3625 W/m2.K. The next line sets aa, the flow heat
            // capacity rate in W/K.
            h = nu * lambda_boucle / (2.0 * rp_i);

            //calcul de la résistance du puits vis-à-vis du fluide
            aa = mQm_eau * Cpe_boucle;        //fluide
            // Convection resistance per metre of well. Example: 1 / (4 * pi * 0.013 * 3625) is
            // about 0.0017 K.m/W.
            cc = 1.0 / (4.0 * Math.PI * rp_i * h);          //tuyau
            // Conduction through the pipe wall per metre, from the ratio of outer to inner radius.
            dd = Math.Log(rp_e / rp_i) / (4.0 * Math.PI * kp);  //tuyau
            bb = rb / rp_e;                 //coulis
            // Grout resistance per metre, from the borehole-to-pipe radius ratio bb and the grout
            // conductivity.
            ee = 1.0 / (beta0 * Math.Pow(bb, beta1) * kg);  //coulis
            ff = dd + cc + ee;
            // The three per-metre resistances are summed and divided by the depth, giving the
            // resistance of one whole well.
            gg = ff / H_puits;
            // Rp then drives the energy balance below. The flow gain aa*(Tes - Tee) equals N_puits
            // wells in parallel, each passing (Tsol - (Tee + Tes)/2) / Rp; solving gives Tes - Tee
            // = 2*(Tsol - Tee) / (1 + x) with x = 2*aa*Rp/N_puits. Example: Tsol 12, Tee 5, x = 3
            // gives Tes 8.5, and with aa = 2090 W/K the power is 7315 W. The power is negative
            // when the inlet is warmer than the soil; with zero flow x = 0 and the power is 0.
            Rp = gg;

            // calcul de Te du puits
            Tes_recup_sol = (2.0 * Tsol + (2.0 * aa * Rp / N_puits - 1.0) * mTee) / (1.0 + 2.0 * aa * Rp / N_puits);

            // calcul de Qp
            Qtot_recup_sol = aa * (Tes_recup_sol - mTee);
        }

    }

    /// <summary>
    /// Parameter set of the recovery-loop generator. The MEF Export attribute publishes it under
    /// IData_Generateur_Instantane_Extension, and XmlSerializer writes it under the root element
    /// named here. Properties marked XmlIgnore are left out of the XML.
    /// </summary>
    [Export(typeof(IData_Generateur_Instantane_Extension))]
    [XmlRoot("T5_Elvilio_IxneRa_Gen_BE")]
    public class T5_Elvilio_IxneRa_Gen_BE_Data : RT2012.Extensions.IData_Generateur_Instantane_Extension, IData_Service_Chauffage, IData_Service_Refroidissement, IData_Generateur_Thermodynamique
    {

        #region Constructeur

        /// <summary>
        /// XmlSerializer and MEF both need a public parameterless constructor to create the object.
        /// </summary>
        public T5_Elvilio_IxneRa_Gen_BE_Data()
        {
        }


        ~T5_Elvilio_IxneRa_Gen_BE_Data()
        {
        }
        #endregion

        #region Attributs

        /// <summary>
        /// Fournitures dintrinsèques 
        /// </summary>
        ///      
        private RT_Id_Fl_Amont _Id_Fl_Amont;
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            // The getter always returns Air (the extract air of its upstream source, 064); the value
            // stored by the setter is never read.
            get { return RT_Id_Fl_Amont.Air; }
            private set { _Id_Fl_Amont = value; }
        }


        private E_Id_Fluide _Id_Fl_Aval;
        /// <summary>
        /// Like the other identifiers in this region, the getter returns a fixed value: the
        /// downstream fluid is always water.
        /// </summary>
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            get { return E_Id_Fluide.Eau; }
            private set { _Id_Fl_Aval = value; }
        }


        private RT_Types_Fonctionnements_Generateur _Id_Fou_Gen;
        /// <summary>
        /// Always reports combined heating and cooling, consistent with the class implementing both
        /// the heating and cooling service interfaces.
        /// </summary>
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement; }
            private set { _Id_Fou_Gen = value; }
        }

        private int _Rdim;
        /// <summary>
        /// The getter always returns 1, whatever value was assigned.
        /// </summary>
        [XmlIgnore]
        public int Rdim
        {
            get { return 1; }
            set { _Rdim = value; }
        }


        private double _Theta_max_av_IGen;
        /// <summary>
        /// Fixed operating range of the downstream water: 100 °C here and -20 °C below; the float
        /// literal -20.0F converts exactly to the double -20.
        /// </summary>
        [XmlIgnore]
        public double Theta_max_av_IGen
        {
            get { return 100; }
            private set { _Theta_max_av_IGen = value; }
        }

        private double _Theta_min_av_IGen;
        [XmlIgnore]
        public double Theta_min_av_IGen
        {
            get { return -20.0F; }
            private set { _Theta_min_av_IGen = value; }
        }

        /// <summary>
        /// Identifiant unique du composant
        /// </summary>

        [RentaRo_PropertyAttribute(Title = "Identifiant unique d'un composant")]
        public int Index { get; set; }

        /// <summary>
        /// Nom du composant
        /// </summary>

        [RentaRo_PropertyAttribute(Title = "Nom du composant")]
        public string Name { get; set; }

        /// <summary>
        /// Indice de priorité du générateur dans l'utilisation de la production de chaleur
        /// </summary>

        [RentaRo_PropertyAttribute(Title = "Indice de priorité du générateur en chauffage")]
        public int Idpriorite_Ch { get; set; }


        /// <summary>
        /// Indice de priorité du générateur dans l'utilisation de la production de froid
        /// </summary>

        [RentaRo_PropertyAttribute(Title = "Indice de priorité du générateur en refroidissement")]
        public int Idpriorite_Fr { get; set; }

        /// <summary>
        /// Identifiant de la source amont
        /// </summary>

        [RentaRo_LinkAttribute(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }

        #endregion


        #region Enumeration

        /// <summary>
        /// XmlEnum stores the members as "0" and "1" in the XML instead of their names.
        /// </summary>
        public enum E_Presence
        {

            /// <summary>0 : Absence</summary>
            [RentaRo_EnumAttribute("0 : Absence")]
            [XmlEnum("0")]
            Absence,

            /// <summary>1: Présence</summary>
            [RentaRo_EnumAttribute("1 : Présence")]
            [XmlEnum("1")]
            Presence

        }

        /// <summary>
        /// XmlEnum "0" and "1" match the Min and Max of Id_appoint_froid_boucle.
        /// </summary>
        public enum E_type_appoint_froid_boucle
        {
            /// <summary>0 : Pas de tour de refroidissement</summary>
            [RentaRo_EnumAttribute("Pas de tour de refroidissement")]
            [XmlEnum("0")]
            Pas_appoint_froid,

            /// <summary>1 : Présence d'une tour de refroidissement</summary>
            [RentaRo_EnumAttribute("Présence d'une tour de refroidissement")]
            [XmlEnum("1")]
            Tour_froid
        }

        /// <summary>
        /// Numbered from 1, matching the range 1..2 declared on Type_tour; the XML values are "1"
        /// and "2".
        /// </summary>
        public enum E_type_tour
        {
            /// <summary>1 : Tour humide</summary>
            [RentaRo_EnumAttribute("Tour humide")]
            [XmlEnum("1")]
            Tour_hum = 1,

            /// <summary>2 : Tour sèche</summary>
            [RentaRo_EnumAttribute("Tour sèche")]
            [XmlEnum("2")]
            Tour_seche = 2,

        }

        #endregion


        /// <summary>
        /// Caractéristiques des récuprateurs
        /// </summary>

        [RentaRo_PropertyAttribute(Title = "Présence ou absence du récupérateur sur air extrait", Unit = "-", Value = "1",
            Min = "0", Max = "1")]
        public E_Presence Id_recup_ae { get; set; }

        /// <summary>
        /// Each recovery source (extract air, waste water, soil) is switched on or off
        /// independently by an E_Presence flag.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Présence ou absence du récupérateur sur eaux usées ", Unit = "-", Value = "1",
            Min = "0", Max = "1")]
        public E_Presence Id_recup_eu { get; set; }

        [RentaRo_PropertyAttribute(Title = "Présence ou absence du récupérateur sur sol", Unit = "-", Value = "1",
            Min = "0", Max = "1")]
        public E_Presence Id_recup_sol { get; set; }

        /// <summary>
        /// Given in m3/h, the same unit Recup_sol.Calcul_recup_sol expects for its flow, which it
        /// converts to kg/s by dividing by 3600.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Débit d'eau circulant dans la boucle thermogène", Unit = "m3/h",
            Min = "0.001", Max = "+infini")]
        public double debit_eau_boucle { get; set; }

        [RentaRo_PropertyAttribute(Title = "Puissance électrique de la pompe de bouclage de la boucle thermogène", Unit = "W",
            Min = "0", Max = "+infini")]
        public double Paux_boucle { get; set; }

        /// <summary>
        /// The minimum, maximum and coldest month of the loop water describe an annual cycle in the
        /// same way as the soil parameters below.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Température minimale annuelle de l'eau de la boucle", Unit = "°C",
            Min = "12", Max = "48")]
        public double theta_min_boucle { get; set; }


        [RentaRo_PropertyAttribute(Title = "Température maximale annuelle de l'eau de la boucle", Unit = "°C",
            Min = "12", Max = "48")]
        public double theta_max_boucle { get; set; }


        [RentaRo_PropertyAttribute(Title = "Indice du mois durant lequel la température de la boucle est la plus faible", Unit = "-",
            Min = "1", Max = "12")]
        public double Id_mois_mini_boucle { get; set; }

        [RentaRo_PropertyAttribute(Title = "Estimation du volume de la boucle", Unit = "l",
            Min = "0", Max = "+infini")]
        public double volume_boucle { get; set; }

        [RentaRo_PropertyAttribute(Title = "Chute de température dans la boucle", Unit = "°C",
            Min = "0", Max = "+infini")]
        public double chute_temp_boucle { get; set; }

        /// <summary>
        /// Caractéristiques des récupérateurs
        /// </summary>

        //Récupérateur sur air extrait
        [RentaRo_PropertyAttribute(Title = "Puissance fournie par la batterie du récupérateur sur air extrait", Unit = "W", Value = "0",
            Min = "0.001", Max = "+infini")]
        public double P_ref { get; set; }

        [RentaRo_PropertyAttribute(Title = "Température de référence de l'eau à l'entrée de la batterie", Unit = "°C", Value = "0",
            Min = "0", Max = "+infini")]
        public double Tee_ref { get; set; }

        [RentaRo_PropertyAttribute(Title = "Température de référence de l'eau à la sortie de la batterie", Unit = "°C", Value = "0",
            Min = "0", Max = "+infini")]
        public double Tes_ref { get; set; }

        [RentaRo_PropertyAttribute(Title = "Température de référence de l'air à l'entrée de la batterie", Unit = "°C", Value = "0",
            Min = "0", Max = "+infini")]
        public double Tae_ref { get; set; }

        [RentaRo_PropertyAttribute(Title = "Température de référence de l'air à la sortie de la batterie", Unit = "°C", Value = "0",
            Min = "0", Max = "+infini")]
        public double Tas_ref { get; set; }

        [RentaRo_PropertyAttribute(Title = "Débit de référence d'air en entrée", Unit = "m3/h", Value = "0",
            Min = "0.001", Max = "+infini")]
        public double Qair_ref { get; set; }


        //Récupérateur sur eaux usées
        [RentaRo_PropertyAttribute(Title = "Nombre de cuve de récupération des eaux usées", Unit = "-", Value = "0",
            Min = "1", Max = "+infini")]
        public int Nb_cuve { get; set; }

        /// <summary>
        /// Volume in litres, while the soil volume in Recup_sol is in m3.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Volume de la cuve de récupération des eaux usées", Unit = "L", Value = "0",
            Min = "1", Max = "+infini")]
        public double V_cuve { get; set; }

        [RentaRo_PropertyAttribute(Title = "Coefficient d'échange de la cuve de récupération des eaux usées avec l'extérieur", Unit = "W/m².K", Value = "0",
            Min = "0", Max = "+infini")]
        public double UA_cuve { get; set; }

        [RentaRo_PropertyAttribute(Title = "Coefficient d'échange de l'échangeur de la cuve de récupération des eaux usées", Unit = "W/m².K", Value = "0",
            Min = "0.001", Max = "+infini")]
        public double UA_ech { get; set; }


        // Récupérateur sur sols
        [RentaRo_PropertyAttribute(Title = "Nombre de puits géothermiques", Unit = "-", Value = "0",
            Min = "1", Max = "+infini")]
        public int N_puits { get; set; }

        /// <summary>
        /// The soil group below has the same names as the Recup_sol inputs; those inputs take rb,
        /// rp_i and rp_e in metres and kp and kg in W/m.K, as here.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Profondeur des puits géothermiques", Unit = "m", Value = "0",
            Min = "0.001", Max = "+infini")]
        public double H_puits { get; set; }

        [RentaRo_PropertyAttribute(Title = "Distance entre chaque puits géothermique", Unit = "m", Value = "0",
            Min = "0.001", Max = "+infini")]
        public double dsep { get; set; }

        [RentaRo_PropertyAttribute(Title = "Rayon d'un puits géothermique", Unit = "m", Value = "0",
            Min = "0.001", Max = "+infini")]
        public double rb { get; set; }

        [RentaRo_PropertyAttribute(Title = "Rayon intérieur de la tuyauterie", Unit = "m", Value = "0",
            Min = "0.001", Max = "+infini")]
        public double rp_i { get; set; }

        [RentaRo_PropertyAttribute(Title = "Rayon extérieur de la tuyauterie", Unit = "m", Value = "0",
            Min = "0.001", Max = "+infini")]
        public double rp_e { get; set; }

        [RentaRo_PropertyAttribute(Title = "Conductivité de la paroi de la tuyauterie", Unit = "W/m.K", Value = "0",
            Min = "0.001", Max = "+infini")]
        public double kp { get; set; }

        [RentaRo_PropertyAttribute(Title = "Conductivité thermique du coulis", Unit = "W/m.K", Value = "0",
            Min = "0.001", Max = "+infini")]
        public double kg { get; set; }


        /// <summary>
        /// With theta_max_sol and Id_mois_mini_sol this defines the annual soil curve;
        /// Recup_sol.Initialise uses inputs of the same names to give the coldest month the
        /// minimum.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Température minimale annuelle de l'interface entre le sol et le pieu géothermique", Unit = "°C",
            Min = "-infini", Max = "+infini")]
        public double theta_min_sol { get; set; }


        [RentaRo_PropertyAttribute(Title = "Température maximale annuelle de l'interface entre le sol et le pieu géothermique", Unit = "°C",
            Min = "-infini", Max = "+infini")]
        public double theta_max_sol { get; set; }


        [RentaRo_PropertyAttribute(Title = "Indice du mois durant lequel la température d'interface entre le sol et le pieu géothermique est la plus faible", Unit = "-",
            Min = "1", Max = "12")]
        public double Id_mois_mini_sol { get; set; }


        [RentaRo_PropertyAttribute(Title = "Capacité thermique volumique du sol", Unit = "MJ/m3.K",
            Min = "0.001", Max = "+infini")]
        public double Cv_sol { get; set; }

        //Tours froid

        [RentaRo_PropertyAttribute(Title = "Type de refroidissement d'appoint sur la boucle", Unit = "-", Value = "0",
            Min = "0", Max = "1")]
        public E_type_appoint_froid_boucle Id_appoint_froid_boucle { get; set; }

        /// <summary>
        /// Declared with a default of "2", the dry tower.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Type de tour de refroidissement", Unit = "-", Value = "2",
            Min = "1", Max = "2")]
        public E_type_tour Type_tour { get; set; }

        [RentaRo_PropertyAttribute(Title = "Puissance électrique des ventilateurs de la tour de refroidissement", Unit = "W", Value = "0",
            Min = "0", Max = "+infini")]
        public double Pvent_tour { get; set; }

        [RentaRo_PropertyAttribute(Title = "Ecart de température entre l'eau en sortie de tour et la température (humide) de l'air extérieur", Unit = "°C", Value = "0",
            Min = "0", Max = "+infini")]
        public double delta_theta_tour { get; set; }

        [RentaRo_PropertyAttribute(Title = "Consigne de température d'eau en sortie de tour", Unit = "°C", Value = "0",
            Min = "0", Max = "+infini")]
        public double theta_es_tour_consigne { get; set; }


        #region --- Gestion de la caractéristique 'emetteurs ECS connectés' ------

        /// <summary>
        /// XmlSerializer cannot write multidimensional arrays, so ECS_EU is excluded from XML and
        /// this string proxy is serialized under the element name ECS_EU. Browsable(false) and
        /// EditorBrowsable.Never hide it from property grids and IntelliSense.
        /// </summary>
        [XmlElement("ECS_EU"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string ECS_EU_caract
        {
            // Each get rebuilds the text from recup_ECS, and each set parses the text back and
            // replaces recup_ECS, so the XML and the object stay in step.
            get { return ConvertDouble2DArrayToString(ECS_EU); }
            set { ECS_EU = ConvertStringToDouble2DArray(value); }
        }

        // stockage interne des emetteurs connectes
        [XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Définition des zones sur lesquelles les eaux usées sont récupérées.", Unit = "-", 
            Min = "0", Max = "+infini")]
        internal Eauxusees recup_ECS { get; set; }

        /// <summary>
        /// Matrix view of recup_ECS: one row per group, columns 0 and 1 for the group, then one
        /// block of eight columns per emitter.
        /// </summary>
        [RentaRo_MatrixAttribute(IsColored = true)]
        [XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Emetteur(s) d'ECS connecté(s) à la cuve de récupération d'eaux usées {Usage de la zone,surface du groupe,Ratem-e,nb d'unités caractéristiques,Idcorr_em,%mélangeur,%mitigeur,%temporisateur,App_ecs,Corr_util}")]
        public double[,] ECS_EU
        {
            // A null recup_ECS is read as a new, default Eauxusees, so the getter never passes
            // null to the converter.
            get { return ConvertEauxuseesToDouble2DArray(recup_ECS ?? new Eauxusees()); }
            set { recup_ECS = ConvertDouble2DArrayToEauxusees(value); }
        }

        /// Convertit un objet Emetteurs_ECS_connectes en un tableau de double
        /// 
        /// </summary>
        /// <param name="connectes_ECS"></param>
        /// <returns></returns>
        private double[,] ConvertEauxuseesToDouble2DArray(Eauxusees connectes_ECS)
        {

            //On recherche le nombre maximum d'emetteurs associés à un groupe de volume
            int max_em = 0;
            // Finds the largest emitter count of all groups; it sets the common row width because
            // a rectangular array needs the same number of columns in every row.
            for (int j = 0; j < connectes_ECS.Groupe_Collection.Count; j++)
            {
                if (max_em < connectes_ECS.Groupe_Collection[j].Emetteur_ECS_Collection.Count)
                {
                    max_em = connectes_ECS.Groupe_Collection[j].Emetteur_ECS_Collection.Count;
                }
            }

            // Width is 2 + 8 * max_em. Example: groups with 1 and 3 emitters give max_em = 3 and
            // 26 columns.
            double[,] tab = new double[connectes_ECS.Groupe_Collection.Count, 2 + max_em * 8];
            for (int i = 0; i <= tab.GetUpperBound(0); i++)
            {
                // The enum usage is stored as its integer value in column 0.
                tab[i, 0] = (int)connectes_ECS.Groupe_Collection[i].Usage;
                tab[i, 1] = connectes_ECS.Groupe_Collection[i].SHAB;
                tab[i, 1] = connectes_ECS.Groupe_Collection[i].SURT;


                // Walks the emitter blocks of this group from the last to the first. A group with
                // fewer emitters than max_em leaves its remaining blocks at 0.0 as padding.
                for (int j = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection.Count - 1; j >= 0; j--) //nout(i)
                {
                    // Emitter j of the group uses columns 8*j + 2 to 8*j + 9. Example: j = 1 uses
                    // columns 10 to 17.
                    tab[i, 8 * j + 2] = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Rat_em_e;
                    tab[i, 8 * j + 3] = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Nb_lgt_gr_em_e;
                    tab[i, 8 * j + 3] = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Nu_gr_em_e;
                    tab[i, 8 * j + 4] = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Id_corr;
                    tab[i, 8 * j + 5] = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Part_em_e_autre;
                    tab[i, 8 * j + 6] = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Part_em_e_mit_thermo;
                    tab[i, 8 * j + 7] = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Part_em_e_tempo;
                    tab[i, 8 * j + 8] = (int)connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].App_ecs;
                    tab[i, 8 * j + 9] = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Corr_util;
                }
            }

            return tab;
        }


        /// <summary>
        /// Convertit un tableau de double en objet Emetteurs_ECS_connectes
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        private Eauxusees ConvertDouble2DArrayToEauxusees(double[,] anArray)
        {
            Eauxusees connectes_ECS = new Eauxusees();
            // At least ten columns are required (column index 9), which is one group block plus
            // one emitter block; anything narrower, including a zero-width array, throws
            // ArgumentException.
            if (anArray.GetUpperBound(1) < 9)
            {
                throw new ArgumentException("La matrice de données sur les émetteurs d'ECS pour la récupération sur eaux usées n'a pas été saisi correctement.", "ECS_EU");
            }
            // One Groupe_ECS per row, appended in row order, so group i matches row i.
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                connectes_ECS.Groupe_Collection.Add(new Groupe_ECS());
                connectes_ECS.Groupe_Collection[i].Usage = (Eauxusees.E_Usage_zone)anArray[i, 0];
                connectes_ECS.Groupe_Collection[i].SHAB = anArray[i, 1];
                connectes_ECS.Groupe_Collection[i].SURT = anArray[i, 1];

                // Emitter count per row is ((last column index - 1) / 8) - 1 with integer
                // division. Example: 10 columns give 1 emitter and 18 columns give 2; with 14
                // columns the extra four are ignored. Every row gets the same count, so
                // zero-filled padding blocks come back as emitters whose fields are 0.
                for (int j = 0; j <= ((anArray.GetUpperBound(1) - 1) / 8) - 1; j++)
                {
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection.Add(new Emetteur_ECS());
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Rat_em_e = anArray[i, 8 * j + 2];
                    // The cast to int truncates the fractional part, so 2.9 becomes 2.
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Nb_lgt_gr_em_e = (int)anArray[i, 8 * j + 3];
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Nu_gr_em_e = anArray[i, 8 * j + 3];
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Id_corr = (int)anArray[i, 8 * j + 4];
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Part_em_e_autre = anArray[i, 8 * j + 5];
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Part_em_e_mit_thermo = anArray[i, 8 * j + 6];
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Part_em_e_tempo = anArray[i, 8 * j + 7];
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].App_ecs = (Eauxusees.E_Type_Appareil_Sanit)anArray[i, 8 * j + 8];
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Corr_util = anArray[i, 8 * j + 9];

                }
            }
            return connectes_ECS;
        }

        /// Convertit une chaîne de caractères en tableau en double à 2 dimensions
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected double[,] ConvertStringToDouble2DArray(string anArray)
        {
            // Each ';'-separated piece becomes one row of the result and each space-separated
            // value one column. An empty string yields one row with no values, a 1 x 0 array.
            string[] column_strings = anArray.Split(';');

            var columns = new List<string[]>();
            foreach (string column_string in column_strings)
            {
                // RemoveEmptyEntries skips repeated and trailing spaces, so "1  2 " gives two
                // values.
                columns.Add(column_string.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }

            var row_count = columns.Count;
            // The widest row sets the column count; Split always returns at least one piece, so
            // Max has a non-empty list.
            var column_count = columns.Select(column => column.Count()).Max();
            
            // Rows with fewer values than the widest keep 0.0 in their remaining cells.
            var result = new double[row_count, column_count];
            int i = 0, j;

            foreach (var column in columns)
            {
                j = 0;
                foreach (var value_string in column)
                {
                    // A comma is turned into a point before parsing with the invariant culture, so
                    // "1,5" and "1.5" both give 1.5; any non-numeric value throws FormatException.
                    result[i, j] = Double.Parse(value_string.Trim().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                    j++;
                }
                i++;
            }
            return result;
        }

        /// <summary>
        /// Convertit un tableau en double à 2 dimensions en une chaîne de caractères
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected string ConvertDouble2DArrayToString(double[,] anArray)
        {
            // Produces the format that ConvertStringToDouble2DArray reads back. Example: [[1, 2],
            // [3, 4]] is built as "1 2 ;3 4 ;" and returned as "1 2 ;3 4".
            StringBuilder result = new StringBuilder();

            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    // Invariant culture keeps a point as the decimal separator, whatever the
                    // machine settings, so the text parses the same everywhere.
                    result.Append(anArray[i, j].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
                }
                result.Append(";");
            }
            // Drops the trailing " ;" left by the last row, so the text ends on the last value.
            // With an empty array the buffer is empty and is kept as it is.
            if (result.Length >= 2)
            {
                result = result.Remove(result.Length - 2, 2);
            }
            return result.ToString();
        }
        #endregion

    }
   
}
