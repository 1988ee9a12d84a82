using System;
using System.Xml.Serialization;
using RT2012.Extensions;
using T5_Elvilio_SThG_Source_am;


namespace T5_Elvilio_SThG_Source_am
{
   //-----

   class Recup_sol
   {
      //-----

      private const string Cst_Nom_Fichier_Debug_Extension_Excel = "Sortie_recup_sol.txt";

      private const double beta0 = 17.44;
      private const double beta1 = -0.6052;

      //-----

      public void Initialise_fichier_recup_sol()
      {
         System.IO.StreamWriter SW;
         String Message_sortie;         

         // The file is opened in append mode, so each run adds a new header line after any
         // existing content.
         SW = new System.IO.StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel, true);
            
         Message_sortie = "Mois";
         Message_sortie += "\tJour du mois";
         Message_sortie += "\tPas de temps";

         Message_sortie += "\tdebit_eau(kg/s)";
         Message_sortie += "\tdebit_eau(m3/h)";
         Message_sortie += "\tTeau_entree(°C)";
         Message_sortie += "\tTeau_sortie(°C)";

         Message_sortie += "\tPuis recup(W)";
         Message_sortie += "\tTsol(°C)";
         Message_sortie += "\tResistance sol(K/W)";
         Message_sortie += "\tVcg(m3)";

         // The header columns are in the same order as the fields written by
         // Ecriture_fichier_recup_sol.
         SW.WriteLine(Message_sortie);

         SW.Close();
      }

      //-----

      //--------------------------------------------------------------------------------
      //  Ouverture du fichier texte destiné à recevoir les sorties du code "recup sol"
      //  afin de le visualiser 
      //--------------------------------------------------------------------------------

      public void Ecriture_fichier_recup_sol()
      {

         //-----

         System.IO.StreamWriter SW;
         String Message_sortie;

         //-----

         SW = new System.IO.StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel, true);
            
         // One tab-separated row per call, opened and closed each time, in the order of the header
         // from Initialise_fichier_recup_sol.
         Message_sortie = Convert.ToString(NumMois);
         Message_sortie = Message_sortie + "\t" + Convert.ToString(NumJour);
         Message_sortie = Message_sortie + "\t" + Convert.ToString(Pastemps);

         Message_sortie = Message_sortie + "\t" + Convert.ToString(mQm_eau);
         Message_sortie = Message_sortie + "\t" + Convert.ToString(mQeau);
         Message_sortie = Message_sortie + "\t" + Convert.ToString(mTee);
         Message_sortie = Message_sortie + "\t" + Convert.ToString(Tes_recup_sol);


         Message_sortie = Message_sortie + "\t" + Convert.ToString(Qtot_recup_sol);
         Message_sortie = Message_sortie + "\t" + Convert.ToString(Tsol_fin);
         Message_sortie = Message_sortie + "\t" + Convert.ToString(Rp);
         Message_sortie = Message_sortie + "\t" + Convert.ToString(Vcg);            

         SW.WriteLine(Message_sortie);

         SW.Close();
      }

      //-----

      #region Parameters
      /// <summary>
      /// Diamètre de séparation entre les puits
      /// </summary>
      [XmlIgnore()]
      public double dsep { get; set; }
      /// <summary>
      /// Profondeur du puits
      /// </summary>
      [XmlIgnore()]
      public double H_puits{ get; set; }
      /// <summary>
      /// Rayon du forage
      /// </summary>
      [XmlIgnore()]
      public double rb{ get; set; }
      /// <summary>
      /// Rayon du puits (intérieur du tube en U)
      /// </summary>
      [XmlIgnore()]
      public double rp_i{ get; set; }
      /// <summary>
      /// Rayon du puits (extérieur du tube en U)
      /// </summary>
      [XmlIgnore()]
      public double rp_e{ get; set; }
      /// <summary>
      /// Conductivité du puit
      /// </summary>
      [XmlIgnore()]
      public double kp{ get; set; }
      /// <summary>
      /// Conductivité du Bentonite
      /// </summary>
      [XmlIgnore()]
      public double kg{ get; set; }
      /// <summary>
      /// Nombre de puits
      /// </summary>
      [XmlIgnore()]
      public int N_puits{ get; set; }
      /// <summary>
      /// Température min du sol
      /// </summary>
      [XmlIgnore()]
      public double theta_min_sol{ get; set; }
      /// <summary>
      /// Température max du sol
      /// </summary>
      [XmlIgnore()]
      public double theta_max_sol{ get; set; }
      /// <summary>
      /// Indice du mois extremum (début de l'été et 1d, 1 représente fin joanvier, début février 2 etc.)
      /// </summary>
      [XmlIgnore()]
      public double Id_mois_mini_sol{ get; set; }
      /// <summary>
      /// Capacité volumétrique du sol
      /// </summary>
      [XmlIgnore()]
      public double Cv_sol{ get; set; }
      /// <summary>
      /// Numéro du mois du pas de temps courant
      /// </summary>
      [XmlIgnore()]
      public RT_Mois NumMois { get; set; }
      /// <summary>
      /// Numéro du jour du pas de temps courant
      /// </summary>
      [XmlIgnore()]
      public int NumJour { get; set; }
      /// <summary>
      /// Numéro du pas de temps courant
      /// </summary>
      [XmlIgnore()]
      public int Pastemps { get; set; }
      /// <summary>
      /// Masse volumique du fluide caloporteur
      /// </summary>
      [XmlIgnore()]
      public double rho_boucle{ get; set; }
      /// <summary>
      /// Chaleur spécifique du fluide caloporteur
      /// </summary>
      [XmlIgnore()]
      public double Cpe_boucle{ get; set; }
      /// <summary>
      /// Conductivité thermique du fluide caloporteur
      /// </summary>
      [XmlIgnore()]
      public double lambda_boucle{ get; set; }
      /// <summary>
      /// Viscosité cinmatique du fluide caloporteur
      /// </summary>
      [XmlIgnore()]
      public double mu_boucle{ get; set; }
      #endregion
      #region Outputs
      /// <summary>
      /// Température de l'eau récupérée par les puits
      /// </summary>
      public double Tes_recup_sol { get; private set; }
      /// <summary>
      ///  Puissance récupérée par les puits
      /// </summary>
      public double Qtot_recup_sol { get; private set; }
      /// <summary>
      /// Température du sol en fin d'année
      /// </summary>
      double Tsol_fin = 0;
      /// <summary>
      /// Volume du cylindre de sol capté par S champs de puits
      /// </summary>
      double Vcg = 0;
      /// <summary>
      /// Température du sol par mois
      /// </summary>
      double[] theta_b = new double[12];
      /// <summary>
      /// Puissance de récupération/regénération du sol (sans distinction chauffage ou refroidissement) par mois
      /// </summary>
      double[] Qvar_mois = new double[12];
      /// <summary>
      /// Indice du mois de calcul de recup sol (dans le cas d'un pas horaire)
      /// </summary>
      int nummois_h = 0;
      /// <summary>
      /// Indice du mois de calcul de recup sol précédent (dans le cas d'un pas horaire)
      /// </summary>
      int nummois_h_1 = 0;
      /// <summary>
      /// Variables utilisées pour le calcul
      /// </summary>
      double mQm_eau = 0;
      double mQeau = 0;
      double mTee = 0;
      double Rp = 0;
      #endregion
      //--------------------------------------------------------------------------------
      //  Calcul des profils de température du sol dans l'année suivant une sinusoide par mois
      //--------------------------------------------------------------------------------

      public void Initialise()
      {
         double theta_moy = 0;
         double theta_ampl = 0;
         double t0 = 0;

         //------
         //---------------------------------------------------------------------
         // Calcul du volume du cylindre de sol capté par S puits (m3)
         //---------------------------------------------------------------------
         Vcg = Math.PI*Math.Pow((0.525*dsep),2) * H_puits * N_puits;
         //---------------------------------------------------------------------
         // Calcul des profils de température du sol dans l'année suivant une sinusoide par mois
         // avec théta_moy température moyenne du sol, theta_ampl amplitude de variation
         //---------------------------------------------------------------------
         theta_moy=(theta_min_sol+theta_max_sol)/2;
         theta_ampl=(theta_max_sol-theta_min_sol)/2;
         // Phase of the yearly sinusoid, chosen so the minimum falls at month index
         // Id_mois_mini_sol. With Id_mois_mini_sol = 1, t0 = 4π/3, and month slot 0 gives
         // sin(π/6+4π/3) = sin(3π/2) = -1, which is the minimum.
         t0=Math.PI*(3d/2d-Id_mois_mini_sol/6);
            
         // Slot 0 uses angle π/6, the same as c = 0 in the loop formula 2π(c+1)/12, so the twelve
         // slots are spaced one month apart.
         theta_b[0]=theta_moy+theta_ampl*Math.Sin(Math.PI/6d+t0);
         Qvar_mois[0] = 0;

         for(int c=1;c<=11;c++)
         {
            theta_b[c]=theta_moy+theta_ampl*Math.Sin(2*Math.PI*(c+1)/12+t0);
            // Calcul de la variation de capacité à l'échelle du mois Qvar_mois (kWh)
            Qvar_mois[c] = Vcg * Cv_sol*1000 / 3.6 * (theta_b[c] - theta_b[c - 1]);
         }
         // En toute logique, Tsol_fin doit être = theta_b[0]. On ne connait cependant pas le numéro du mois. On initialise pour la première fois le mois
         // à janvier
         Tsol_fin = theta_b[0];
      }



      //--------------------------------------------------------------------------------
      //  Calcul de la Température du sol ainsi que du Puits géothermique à chaque pas de temps
      //  Calcul de l'évolution de la température de récupération de l'eau et de la puissance récupérée par les puits
      //  
      //  Parameters: Id_fonct_PAC :  Flag indiquant si la mise en compte du puits se fait en cours de chauffage
      //                              si Id_fonct_PAC = 1 ou si se fait en cours de Refroidissement si Id_fonct_PAC = 2
      //              phi_rejet :  Puissance rejetée à la boucle sur l'ensemble des unités (en kW). 
      //                                   Si compensation = 0 => phi_rejet = 0
      //                                   Si compensation = 1 => phi_rejet = phi_appel_cumul + ECSz_cumul.
      //--------------------------------------------------------------------------------

      public void Calcul_recup_sol(double ind_unites, double debit_eau, double Tee, double phi_rejet, int Id_fonct_PAC, Types_Fonctionnements_Generateur Id_Fou_Gen)
      {
         // INitialisation des variables utilisées
         mQm_eau = 0; mQeau = 0; mTee = 0; Rp = 0;
         Tes_recup_sol = 0; Qtot_recup_sol = 0;
         //  reinitialisation du dernier mois de calcul de recup sol précédent (dans le cas d'un pas horaire)
         nummois_h_1 = nummois_h;

         double Cc = 0;
         double ReynoldsF_E = 0;
         double Prandtl = 0;
         double NusseltF_E = 0;
         double hc_E = 0;
         double Rantb = 0;
         double Rbtbe = 0;
         double Rbe = 0;
         double Rtb = 0;
         double Rtbe = 0;
         double Tcond = 0;
         // définition de la terme ee qui va permettre de simuler la lignr 94 sous matlab
         double ee = Tsol_fin;

         mTee = Tee;
         mQeau = debit_eau;
         //--------- Calcul du débit massique de fluide en kg/s
         mQm_eau = debit_eau * rho_boucle / 3600.0;
         //--------- Calcul de la vitesse de l'eau en m/s
         Cc = mQm_eau / (rho_boucle * Math.PI * Math.Pow(rp_i, 2));
         //--------- Calcul de Reynolds
         ReynoldsF_E = 2 * rp_i * rho_boucle * Cc / mu_boucle;
         //--------- Calcul de Prandtl
         Prandtl = Cpe_boucle * mu_boucle / lambda_boucle;
         //--------- Calcul de Nusselt
         if (ReynoldsF_E > 5000)
         {
            NusseltF_E = 0.021 * Math.Pow(ReynoldsF_E, 0.8) * Math.Pow(Prandtl, 0.43);
         }
         else
         {
            NusseltF_E = 1.86 * (Math.Pow(ReynoldsF_E * Prandtl,4d / 9d)) * (Math.Pow(rp_i / H_puits,1d / 3d));
         }
         //--------- Calcul du coeff d'échange convection
         hc_E = NusseltF_E * lambda_boucle / (2.0 * rp_i);
         //--------- Calcul du débit massique en kg/s et calcul de la valeurde Mcp prise en compte dans les résitances thermiques
         //          de résistance thermique
         Tcond = mQm_eau * Cpe_boucle;
         //--------- Calcul de la résistance thermique de la boucle fluide
         Rtbe = 1 / (4 * Math.PI * rp_i * hc_E);
         //--------- Calcul de la résistance thermique du puits
         Rantb = Math.Log(rp_e / rp_i) / (4 * Math.PI * kp);
         //--------- Calcul du rapport des rayons du forage et du puits
         Rbe = rb/ rp_e;
         //--------- Calcul de la résistance thermique du bentonite
         Rbtbe = 1 / (beta0 * Math.Pow(Rbe, beta1) * kg);
         //--------- Calcul de la résistance thermique totale
         Rtb = Rantb + Rtbe + Rbtbe;
         // Calcul de la résistance thermique par mètre linéaire Rp (K/W)
         Rp = Rtb / H_puits;            
         //------

         // Calcul de la Température de l'eau à la sortie du puits sans changer de pas de temps
         Tes_recup_sol = (2 * ee + (2 * Tcond * Rp / N_puits - 1) * mTee) / (1 + 2 * Tcond * Rp / N_puits);
         // Calcul de la puissance récupérée
         Qtot_recup_sol = Tcond * (Tes_recup_sol - mTee);

         // Récupérer le mois en cours et le comparer avec le mois précédent
         // Si le mois change, il faut calculer Tsol_fin
         //=================================

         if (NumMois == RT_Mois.Janvier)
         {
            nummois_h = 1;
         }
         else if (NumMois == RT_Mois.Fevrier)
         {
            nummois_h = 2;
         }
         else if (NumMois == RT_Mois.Mars)
         {
            nummois_h = 3;
         }
         else if (NumMois == RT_Mois.Avril)
         {
            nummois_h = 4;
         }
         else if (NumMois == RT_Mois.Mai)
         {
            nummois_h = 5;
         }
         else if (NumMois == RT_Mois.Juin)
         {
            nummois_h = 6;
         }
         else if (NumMois == RT_Mois.Juillet)
         {
            nummois_h = 7;
         }
         else if (NumMois == RT_Mois.Aout)
         {
            nummois_h = 8;
         }
         else if (NumMois == RT_Mois.Septembre)
         {
            nummois_h = 9;
         }
         else if (NumMois == RT_Mois.Octobre)
         {
            nummois_h = 10;
         }
         else if (NumMois == RT_Mois.Novembre)
         {
            nummois_h = 11;
         }
         else
         {
            nummois_h = 12;
         }
         //===================================

         if (Id_Fou_Gen == Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement)
         {
            // Test du choix de l'utilisateur (chauffage ou refroidissement) et du résultat Tes_recup_sol en fonction du mode de fonctionnement
            // Si le résultat ne correspond pas à un mode de fonctionnement compatible, on recopie la Temp exterieure dans la variable Tes_recup_sol
            if (((Tes_recup_sol < mTee) && (Id_fonct_PAC == 1)) ||
                ((Tes_recup_sol > mTee) && (Id_fonct_PAC == 2)))
            {
               Tes_recup_sol = mTee;
               Qtot_recup_sol = 0;
            }
         }
         else
         {
            // Test de la variable phi_rejet et du résultat Tes_recup_sol
            if (((Tes_recup_sol < mTee) && (phi_rejet < 0)) ||
                ((Tes_recup_sol > mTee) && (phi_rejet > 0)))
            {
               Tes_recup_sol = mTee;
               Qtot_recup_sol = 0;
            }
         }

         // Calcul de la Température du sol en fonction du mois de calcul et
         // mémoriser dans la variable Tsol_fin au mois X-1 avant le calcul au mois X
         double Qchange_recup_mois = 0;
         // nummois_h_1 holds the month of the previous call. Equal values mean the same month is
         // still running, and only the recovered power moves Tsol_fin.
         if (nummois_h == nummois_h_1)
         {
            Qchange_recup_mois = Qtot_recup_sol;
         }
         else
         {
            // On the first step of a new month, that month's seasonal capacity change is
            // subtracted once. nummois_h runs from 1 to 12, so the index is the month's slot in
            // Qvar_mois. Qvar_mois[0] is 0, so January adds no seasonal change.
            Qchange_recup_mois = Qtot_recup_sol - Qvar_mois[nummois_h - 1];
         }

         // Soil temperature for the next step: the exchanged energy is removed from the soil
         // cylinder Vcg. Vcg*Cv_sol*1000/3.6 is the cylinder's heat capacity in the same units as
         // Qvar_mois, so Vcg = 0 or Cv_sol = 0 gives a division by zero.
         Tsol_fin = ee - Qchange_recup_mois / (Vcg * Cv_sol * 1000 / 3.6);
         // Tsol_fin en °C
      }
   }
}
