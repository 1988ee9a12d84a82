/*
 * Converts one RT bay description (RT_Data_Baie) into the COMETH engine's bay object, validating
 * the input and throwing RT_Data_Exception on inconsistent data. The steps run in a fixed order:
 * mask and orientation lookup, copy of geometric and thermal values, solar and light factors
 * chosen by calculation mode, sensitivity-study scaling, mobile protections, seasonal opening
 * management, and per-zone opening and noise coefficients. Reference solar values for Tic_ref
 * replace the input factors before any sensitivity scaling, so scaling applies to them too. The
 * cadenceur singleton must already hold a simulation duration, because the Cpr table is sized from
 * it.
 */
using System;
using System.Collections.Generic;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using COMETH.Data.Entree.Bat;

using RT2012.Typologie;
using COMETH.Moteur.Bat.Baie;
using RT2012.Extensions.Enums;
using COMETH;



namespace RT2012.Prepro_RT
{
    internal partial class Prepro_RT
    {
        private static Prepro_RT _instance;

        /// <summary>
        /// Builds and returns a new COMETH_Data_Baie; the input bay is only read.
        /// aCollect_Ori_Alpha and aCollect_Ori_Beta are the orientation lists shared with the mask
        /// conversion and Find_Orientation, so the same lists must be passed for every bay of a
        /// run. aPocc feeds both the non-derogation opening share and the noise coefficient Cpr.
        /// aIs_Climatise changes which summer opening mode and parameters are used in Th_C,
        /// Tic_ref, Th_EB and Th_EC.
        /// </summary>
        internal COMETH_Data_Baie Convert_Data(RT_Data_Baie a_RT_Data_Baie, COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aPocc, Typologie_Base aTypologie_Base, RT_Data_Simu aSimu, int aDepartement, E_Classe_Altitude aAltitude, bool aIs_Climatise, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {

            COMETH_Data_Baie lCOMETH_Data_Baie = new COMETH_Data_Baie();
            // Stays null when no COMETH mask collection is supplied, and is then stored as is in
            // Id_Mas.
            Int32[] lId_Mas=null;

            // Runs before any conversion, so a bay with an invalid mask fails without building
            // anything.
            foreach (RT_Data_Masque lRT_Data_Masque in a_RT_Data_Baie.Masque_Collection)
            {
                // Only the two vertical side masks and the horizontal mask are near masks; any
                // other mask type passes this check whatever the tilt.
                if (lRT_Data_Masque is RT_Data_Masque_Vert_Droite || lRT_Data_Masque is RT_Data_Masque_Vert_Gauche || lRT_Data_Masque is RT_Data_Masque_Horizontal)
                {
                    // Beta is the tilt: 90 is a vertical bay. The exact comparison means that any
                    // other value, such as 89.5, is rejected as soon as one near mask is attached.
                    if (a_RT_Data_Baie.Beta != 90)
                    {
                        throw new RT_Data_Exception("Une baie non verticale (Beta!=90) ne peut pas être cachée par un masque proche.",a_RT_Data_Baie);
                    }
                }
                
            }

            if (aCollect_COMETH_Data_Masque_Collection != null)
            {
                // Converts the bay's own masks into ids within the shared COMETH mask collection,
                // using the bay orientation and the calculation mode.
                lId_Mas = this.Convert_Data(aCollect_COMETH_Data_Masque_Collection, a_RT_Data_Baie.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, a_RT_Data_Baie.Alpha, a_RT_Data_Baie.Beta, aSimu.Mode_Calcul_RT);
            }

            // Maps the bay's Alpha and Beta onto an index into the shared orientation lists.
            lCOMETH_Data_Baie.Id_Ori = this.Find_Orientation(a_RT_Data_Baie.Alpha, a_RT_Data_Baie.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            lCOMETH_Data_Baie.Index = a_RT_Data_Baie.Index;
            lCOMETH_Data_Baie.Type_PM = (E_Type_PM)a_RT_Data_Baie.Type_PM;
            lCOMETH_Data_Baie.Ab = a_RT_Data_Baie.Ab;
            // Bb and Flf are fixed here for every bay, whatever the input holds.
            lCOMETH_Data_Baie.Bb = 1;
            lCOMETH_Data_Baie.Flf = 0;
            lCOMETH_Data_Baie.Id_Mas = lId_Mas;
            lCOMETH_Data_Baie.Id_Et = a_RT_Data_Baie.Id_Et;
            lCOMETH_Data_Baie.PM2 = a_RT_Data_Baie.PM2==RT_Oui_Non.Oui;

            //- Rouv max -//
            if (a_RT_Data_Baie.Valeur_Saisie_Defaut_Rouvmax != RT_Valeur_Saisie_Defaut.Defaut)
            {
                lCOMETH_Data_Baie.Rouv_Max = a_RT_Data_Baie.Rouv_Max;
            }
            else
            {

                // Example: a Coulissant opening with default input gets Rouv_Max 0.4, the same as
                // Italienne_Soufflet. Any other type, including a value outside the four cases,
                // stops the conversion.
                switch (a_RT_Data_Baie.Type_Ouvrant)
                {
                    case E_Type_Ouvrant.Francaise_Anglaise:
                        lCOMETH_Data_Baie.Rouv_Max = 0.8;
                        break;
                    case E_Type_Ouvrant.Italienne_Soufflet:
                        lCOMETH_Data_Baie.Rouv_Max = 0.4;
                        break;
                    case E_Type_Ouvrant.Soufflet_Auto_Oscillant:
                        lCOMETH_Data_Baie.Rouv_Max = 0.2;
                        break;
                    case E_Type_Ouvrant.Coulissant:
                        lCOMETH_Data_Baie.Rouv_Max = 0.4;
                        break;
                    default:
                        throw new RT_Data_Exception("Le type d'ouvrant choisi pour l'ouverture de la baie n'est pas connu",a_RT_Data_Baie,"Type_Ouvrant");
                }
            }


            // The _c solar factors are the default; the next block replaces them in Th_EB and
            // Th_EC.
            lCOMETH_Data_Baie.Sw1_sp = a_RT_Data_Baie.Sw1_sp_c;
            lCOMETH_Data_Baie.Sw2_sp = a_RT_Data_Baie.Sw2_sp_c;
            lCOMETH_Data_Baie.Sw3_sp = a_RT_Data_Baie.Sw3_sp_c;
            lCOMETH_Data_Baie.Tli_sp = a_RT_Data_Baie.Tli_sp;
            lCOMETH_Data_Baie.Tlid_sp = a_RT_Data_Baie.Tlid_sp;

            //correction sur les apports solaires dans le chapitre Eb et Ec:
            if (aSimu.Mode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_EB || aSimu.Mode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_EC)
            {
                lCOMETH_Data_Baie.Sw1_sp = a_RT_Data_Baie.Sw1_sp_e;
                lCOMETH_Data_Baie.Sw2_sp = a_RT_Data_Baie.Sw2_sp_e;
                lCOMETH_Data_Baie.Sw3_sp = a_RT_Data_Baie.Sw3_sp_e;

                lCOMETH_Data_Baie.Tli_sp = a_RT_Data_Baie.Tli_sp;
                lCOMETH_Data_Baie.Tlid_sp = a_RT_Data_Baie.Tlid_sp;
    
                
            }


            //correction sur les apports solaires dans le calcul Tic_ref
            if (aSimu.Mode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.Tic_ref & lCOMETH_Data_Baie.Type_PM == E_Type_PM.PM0)
            {
                double lSw1 = 0;
                double lSw2 = 0;
                double lSw3 = 0;
                double lTli = 0;
                double lTlid = 0;


                // Fills the five out values from the bay orientation, its Loc_Occ_Pass and Exp_BR
                // codes, the department and the altitude class, and the results fully replace the
                // user's Sw and Tl values.
                this.Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference(a_RT_Data_Baie.Alpha, a_RT_Data_Baie.Beta, (int)a_RT_Data_Baie.Loc_Occ_Pass, (int)a_RT_Data_Baie.Exp_BR, aDepartement, aAltitude, out lSw1, out lSw2, out lSw3, out lTli, out lTlid);
                
                lCOMETH_Data_Baie.Sw1_sp = lSw1;
                lCOMETH_Data_Baie.Sw2_sp = lSw2;
                lCOMETH_Data_Baie.Sw3_sp = lSw3;

                lCOMETH_Data_Baie.Tli_sp = lTli;
                lCOMETH_Data_Baie.Tlid_sp = lTlid;


                
            }

            lCOMETH_Data_Baie.Uap_Horiz = a_RT_Data_Baie.Uap_Horiz;
            lCOMETH_Data_Baie.Uap_Vert = a_RT_Data_Baie.Uap_Vert;

            lCOMETH_Data_Baie.Usp_Horiz = a_RT_Data_Baie.Usp_Horiz;
            lCOMETH_Data_Baie.Usp_Vert = a_RT_Data_Baie.Usp_Vert;

            #region Valeur pour l'étude de sensibilité des paramètres

            // These adjustments run after the mode-specific choice above, so they act on whichever
            // values were kept, reference values included.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
            {
                lCOMETH_Data_Baie.Sw1_sp = 0;
                lCOMETH_Data_Baie.Sw2_sp = 0;
                lCOMETH_Data_Baie.Sw3_sp = 0;
            }


            // Impact_Ss_Apports_Sol_Lum was already zeroed on Sw in the block above and here also
            // zeroes the light factors; the remaining branches are exclusive.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
            {
                lCOMETH_Data_Baie.Tli_sp = 0;
                lCOMETH_Data_Baie.Tlid_sp = 0;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Aug)
            {
                // Example: Sw1_sp 0.5 becomes 0.6 with a 20 percent increase, or 0.4 with the 20
                // percent decrease below.
                lCOMETH_Data_Baie.Sw1_sp = lCOMETH_Data_Baie.Sw1_sp * 1.2;
                lCOMETH_Data_Baie.Sw2_sp = lCOMETH_Data_Baie.Sw2_sp * 1.2;
                lCOMETH_Data_Baie.Sw3_sp = lCOMETH_Data_Baie.Sw3_sp * 1.2;
            }

            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Dim)
            {
                lCOMETH_Data_Baie.Sw1_sp = lCOMETH_Data_Baie.Sw1_sp * 0.8;
                lCOMETH_Data_Baie.Sw2_sp = lCOMETH_Data_Baie.Sw2_sp * 0.8;
                lCOMETH_Data_Baie.Sw3_sp = lCOMETH_Data_Baie.Sw3_sp * 0.8;
            }

            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Facteur_Tt_Lum || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Transm_Lum_Global)
            {
                lCOMETH_Data_Baie.Tli_sp = lCOMETH_Data_Baie.Tli_sp * 1.2;
                lCOMETH_Data_Baie.Tlid_sp = lCOMETH_Data_Baie.Tlid_sp * 1.2;
            }

            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Valeur_Usp_Uap)
            {
                // Impact_Valeur_Usp_Uap lowers all four U values by 20 percent;
                // Impact_E_Valeurs_Usp_Uap below lowers them by 30 percent.
                lCOMETH_Data_Baie.Uap_Horiz = lCOMETH_Data_Baie.Uap_Horiz * 0.8;
                lCOMETH_Data_Baie.Uap_Vert = lCOMETH_Data_Baie.Uap_Vert * 0.8;

                lCOMETH_Data_Baie.Usp_Horiz = lCOMETH_Data_Baie.Usp_Horiz * 0.8;
                lCOMETH_Data_Baie.Usp_Vert = lCOMETH_Data_Baie.Usp_Vert * 0.8;

            }

            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Valeurs_Usp_Uap)
            {
                lCOMETH_Data_Baie.Uap_Horiz = lCOMETH_Data_Baie.Uap_Horiz * 0.7;
                lCOMETH_Data_Baie.Uap_Vert = lCOMETH_Data_Baie.Uap_Vert * 0.7;

                lCOMETH_Data_Baie.Usp_Horiz = lCOMETH_Data_Baie.Usp_Horiz * 0.7;
                lCOMETH_Data_Baie.Usp_Vert = lCOMETH_Data_Baie.Usp_Vert * 0.7;

            }

            #endregion

            //1.Calcul de Ugv
            #region 1.Calcul de Ugv

            if (aSimu.Option_Sensibilite == 0)
            {
                if (a_RT_Data_Baie.Tli_sp < a_RT_Data_Baie.Tlid_sp)
                {
                    throw new RT_Data_Exception ("Dans la baie, Tlid ne peut pas être supérieur a Tli.",a_RT_Data_Baie,"Tli_sp_interpole"); 
                }

            }


            #endregion

           
            // Mobile protections are converted with the same mode, usage, location and sensitivity
            // settings as the bay itself.
            lCOMETH_Data_Baie.Protection_Mobile_Collection = this.Convert_Data_Protection_Mobile_Collection(a_RT_Data_Baie, aSimu, aTypologie_Base.Usage, aDepartement,aAltitude, aType_Etude_Sensibilite);

            // ------------------------------
            // Prepro_Gestion_Ouverture_Baie
            // ------------------------------
            COMETH_Data_Gestion_Ouverture lCOMETH_Data_Gestion_Ouverture = new COMETH_Data_Gestion_Ouverture();
            // Supplies the day-time (Jour) opening parameters for every season in step 3.
            Prepro_Ouverture_Baie_Manuel_Conventionnelle lPrepro_Ouverture_Baie_Manuel_Conventionnelle = new Prepro_Ouverture_Baie_Manuel_Conventionnelle();


            #region 1. Calculer le mode de gestion par saison :
            // The summer mode is read once here because it drives both the climatised check and
            // the summer mode choice and parameters below.
            RT_Type_Gestion_Ouverture_Baie lRT_Type_Gestion_Ouverture_Baie_Ete = a_RT_Data_Baie.Mode_Gestion_Ete;
            // Only openable bays take their seasonal modes from the input; the else branch forbids
            // opening in every season.
            if (a_RT_Data_Baie.Baie_ouvrable == RT_Ouvrable.Ouvrable)
            {
                
                // In Tic_ref and Th_C a climatised group may not use the VolumeGlobal summer mode;
                // the conversion stops instead of silently changing the mode.
                if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Tic_ref || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C)
                {
                    if (aIs_Climatise)
                    {
                        if (lRT_Type_Gestion_Ouverture_Baie_Ete == RT_Type_Gestion_Ouverture_Baie.VolumeGlobal)
                        {
                            throw new RT_Data_Exception("L'ouverture manuelle des baies en été est interdite lorsque le groupe est climatisé.", a_RT_Data_Baie, "Mode_Gestion_Ete");
                        }
                    }
                }

                 #region mode de gestion en saison

                 //En HIVER :
                 lCOMETH_Data_Gestion_Ouverture.Mode_Gestion[E_Saison.Hiver] = a_RT_Data_Baie.Mode_Gestion_Hiver;
                 //En MI-SAISON :
                 lCOMETH_Data_Gestion_Ouverture.Mode_Gestion[E_Saison.MiSaison] = a_RT_Data_Baie.Mode_Gestion_MiSaison;
                 //En ETE :
                 //Pour les moteurs Eb & Ec, suivant le type de climatisation, le mode ne sera pas le même :
                 if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Tic_ref)
	             {
		             // In Tic_ref the summer mode is always manual management, whatever the input
		             // says.
		             lCOMETH_Data_Gestion_Ouverture.Mode_Gestion[E_Saison.Ete] = COMETH.Moteur.Bat.Gestion_Ouverture.E_Type_Gestion_Ouverture_Baie.Gestion_Manuelle; 
	             }else
	             {
		             // Th_EB and Th_EC use a separate summer mode, Mode_Gestion_E, for climatised
		             // groups; every other case keeps the user's summer mode.
		             if ((aSimu.Mode_Calcul_RT==E_Mode_de_calcul.Th_EB || aSimu.Mode_Calcul_RT==E_Mode_de_calcul.Th_EC) && aIs_Climatise == true)
                     {
                         lCOMETH_Data_Gestion_Ouverture.Mode_Gestion[E_Saison.Ete] = a_RT_Data_Baie.Mode_Gestion_E;
                     }
                     else
                     {
                         lCOMETH_Data_Gestion_Ouverture.Mode_Gestion[E_Saison.Ete] = lRT_Type_Gestion_Ouverture_Baie_Ete;
                     }
	             }
                
	        #endregion


            }
            else
            {
                // A non-openable bay gets Pas_Ouverture for all three seasons, whatever its
                // declared modes.
                lCOMETH_Data_Gestion_Ouverture.Mode_Gestion[E_Saison.Hiver] = COMETH.Moteur.Bat.Gestion_Ouverture.E_Type_Gestion_Ouverture_Baie.Pas_Ouverture;
                lCOMETH_Data_Gestion_Ouverture.Mode_Gestion[E_Saison.MiSaison] = COMETH.Moteur.Bat.Gestion_Ouverture.E_Type_Gestion_Ouverture_Baie.Pas_Ouverture;
                lCOMETH_Data_Gestion_Ouverture.Mode_Gestion[E_Saison.Ete] = COMETH.Moteur.Bat.Gestion_Ouverture.E_Type_Gestion_Ouverture_Baie.Pas_Ouverture;
            }


            

            #endregion

            #region 2. Ouverture Dé-rogatoire  = 50%...
            // Derogatory opening share fixed at 0.5; the same local value is reused in the
            // P_auto_nonderog formula of step 4.
            double lPderog_Ouv = 0.5;
            lCOMETH_Data_Gestion_Ouverture.Pderog_Ouv = lPderog_Ouv;
            #endregion

            #region 3.Mode Auto (Theta_ei_seuil_bas, Theta_ei_seuil_haut, Delta_Theta_op_1, Delta_Theta_op_2, Theta_op_base, Delta_Theta)
            
            //A la base, on suit les valeurs de la norme, puis on condidère que l'utilisateur peut modifier ces valeurs (sauf Moteur Cycle ref)
            
            //En Hiver :
            //Hiver
            if (a_RT_Data_Baie.Mode_Gestion_Hiver == RT_Type_Gestion_Ouverture_Baie.AutomatiqueNuit)
            {
                
                // With default values, winter night parameters are 3, 1, 24, 2, 10 and 18 in the
                // order of the assignments below.
                if (a_RT_Data_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == RT_Valeur_Declaree_Defaut.Defaut)
                {
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[E_Cadence_Gestion.Nuit, E_Saison.Hiver] = 3;
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[E_Cadence_Gestion.Nuit, E_Saison.Hiver] = 1;
                    lCOMETH_Data_Gestion_Ouverture.Theta_op_base[E_Cadence_Gestion.Nuit, E_Saison.Hiver] = 24;
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta[E_Cadence_Gestion.Nuit, E_Saison.Hiver] = 2;
                    lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[E_Cadence_Gestion.Nuit, E_Saison.Hiver] = 10;
                    lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[E_Cadence_Gestion.Nuit, E_Saison.Hiver] = 18;
                }else
                {
                    // A declared array must hold exactly six values in this order:
                    // Delta_Theta_op_1, Delta_Theta_op_2, Theta_op_base, Delta_Theta, low
                    // threshold, high threshold.
                    if (a_RT_Data_Baie.Param_OuvBaie_Hiver.Length != 6)
                    {
                        throw new RT_Data_Exception("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en hiver n'est pas dimensionné correctement", a_RT_Data_Baie, "Param_OuvBaie_Hiver");
                        
                    }
                    
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[E_Cadence_Gestion.Nuit, E_Saison.Hiver] =a_RT_Data_Baie.Param_OuvBaie_Hiver[0];
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[E_Cadence_Gestion.Nuit, E_Saison.Hiver] = a_RT_Data_Baie.Param_OuvBaie_Hiver[1];
                    lCOMETH_Data_Gestion_Ouverture.Theta_op_base[E_Cadence_Gestion.Nuit, E_Saison.Hiver] = a_RT_Data_Baie.Param_OuvBaie_Hiver[2];
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta[E_Cadence_Gestion.Nuit, E_Saison.Hiver] = a_RT_Data_Baie.Param_OuvBaie_Hiver[3];
                    lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[E_Cadence_Gestion.Nuit, E_Saison.Hiver] = a_RT_Data_Baie.Param_OuvBaie_Hiver[4];
                    lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[E_Cadence_Gestion.Nuit, E_Saison.Hiver] = a_RT_Data_Baie.Param_OuvBaie_Hiver[5];
                }
                
            }
            //MiSaison
            if (a_RT_Data_Baie.Mode_Gestion_MiSaison == RT_Type_Gestion_Ouverture_Baie.AutomatiqueNuit)
            {
                
                // Mid-season uses the same default values as winter and the same six-value layout
                // for declared values.
                if (a_RT_Data_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == RT_Valeur_Declaree_Defaut.Defaut)
                {
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[E_Cadence_Gestion.Nuit, E_Saison.MiSaison] = 3;
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[E_Cadence_Gestion.Nuit, E_Saison.MiSaison] = 1;
                    lCOMETH_Data_Gestion_Ouverture.Theta_op_base[E_Cadence_Gestion.Nuit, E_Saison.MiSaison] = 24;
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta[E_Cadence_Gestion.Nuit, E_Saison.MiSaison] = 2;
                    lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[E_Cadence_Gestion.Nuit, E_Saison.MiSaison] = 10;
                    lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[E_Cadence_Gestion.Nuit, E_Saison.MiSaison] = 18;
                }else
                {
                    if (a_RT_Data_Baie.Param_OuvBaie_MiSaison.Length != 6)
                    {
                        throw new RT_Data_Exception("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en mi-saison n'est pas dimensionné correctement", a_RT_Data_Baie, "Param_OuvBaie_MiSaison");
                    }

                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[E_Cadence_Gestion.Nuit, E_Saison.MiSaison] = a_RT_Data_Baie.Param_OuvBaie_MiSaison[0];
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[E_Cadence_Gestion.Nuit, E_Saison.MiSaison] = a_RT_Data_Baie.Param_OuvBaie_MiSaison[1];
                    lCOMETH_Data_Gestion_Ouverture.Theta_op_base[E_Cadence_Gestion.Nuit, E_Saison.MiSaison] = a_RT_Data_Baie.Param_OuvBaie_MiSaison[2];
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta[E_Cadence_Gestion.Nuit, E_Saison.MiSaison] = a_RT_Data_Baie.Param_OuvBaie_MiSaison[3];
                    lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[E_Cadence_Gestion.Nuit, E_Saison.MiSaison] = a_RT_Data_Baie.Param_OuvBaie_MiSaison[4];
                    lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[E_Cadence_Gestion.Nuit, E_Saison.MiSaison] = a_RT_Data_Baie.Param_OuvBaie_MiSaison[5];
                }

            }

                //Ete
            if (((aSimu.Mode_Calcul_RT==E_Mode_de_calcul.Tic_ref || aSimu.Mode_Calcul_RT==E_Mode_de_calcul.Th_C) && lRT_Type_Gestion_Ouverture_Baie_Ete == RT_Type_Gestion_Ouverture_Baie.AutomatiqueNuit)
                || ((aSimu.Mode_Calcul_RT==E_Mode_de_calcul.Th_EB || aSimu.Mode_Calcul_RT==E_Mode_de_calcul.Th_EC)
                && lRT_Type_Gestion_Ouverture_Baie_Ete == RT_Type_Gestion_Ouverture_Baie.AutomatiqueNuit && aIs_Climatise == false))
            {
                // Summer defaults differ from winter: base temperature 22 instead of 24 and
                // thresholds 8 and 16 instead of 10 and 18.
                if (a_RT_Data_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == RT_Valeur_Declaree_Defaut.Defaut)
                {
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[E_Cadence_Gestion.Nuit, E_Saison.Ete] = 3;
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[E_Cadence_Gestion.Nuit, E_Saison.Ete] = 1;
                    lCOMETH_Data_Gestion_Ouverture.Theta_op_base[E_Cadence_Gestion.Nuit, E_Saison.Ete] = 22;
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta[E_Cadence_Gestion.Nuit, E_Saison.Ete] = 2;
                    lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[E_Cadence_Gestion.Nuit, E_Saison.Ete] = 8;
                    lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[E_Cadence_Gestion.Nuit, E_Saison.Ete] = 16;
                }else
	            {
                    // Declared summer values follow the same six-value order as winter.
                    if (a_RT_Data_Baie.Param_OuvBaie_Ete.Length != 6)
                    {
                        throw new RT_Data_Exception("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en été n'est pas dimensionné correctement", a_RT_Data_Baie, "Param_OuvBaie_Ete");
                    }
                     lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[E_Cadence_Gestion.Nuit, E_Saison.Ete] = a_RT_Data_Baie.Param_OuvBaie_Ete[0];
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[E_Cadence_Gestion.Nuit, E_Saison.Ete] =  a_RT_Data_Baie.Param_OuvBaie_Ete[1];
                    lCOMETH_Data_Gestion_Ouverture.Theta_op_base[E_Cadence_Gestion.Nuit, E_Saison.Ete] = a_RT_Data_Baie.Param_OuvBaie_Ete[2];
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta[E_Cadence_Gestion.Nuit, E_Saison.Ete] = a_RT_Data_Baie.Param_OuvBaie_Ete[3];
                    lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[E_Cadence_Gestion.Nuit, E_Saison.Ete] = a_RT_Data_Baie.Param_OuvBaie_Ete[4];
                    lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[E_Cadence_Gestion.Nuit, E_Saison.Ete] = a_RT_Data_Baie.Param_OuvBaie_Ete[5];
	            }
            }

            // For climatised groups in Th_EB and Th_EC the summer night parameters come from
            // Param_OuvBaie_E, matching the Mode_Gestion_E summer mode chosen above.
            if ((aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC) && a_RT_Data_Baie.Mode_Gestion_E == RT_Type_Gestion_Ouverture_Baie.AutomatiqueNuit && aIs_Climatise == true)
            {
                
                if (a_RT_Data_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == RT_Valeur_Declaree_Defaut.Defaut)
                {
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[E_Cadence_Gestion.Nuit, E_Saison.Ete] = 3;
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[E_Cadence_Gestion.Nuit, E_Saison.Ete] = 1;
                    lCOMETH_Data_Gestion_Ouverture.Theta_op_base[E_Cadence_Gestion.Nuit, E_Saison.Ete] = 22;
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta[E_Cadence_Gestion.Nuit, E_Saison.Ete] = 2;
                    lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[E_Cadence_Gestion.Nuit, E_Saison.Ete] = 8;
                    lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[E_Cadence_Gestion.Nuit, E_Saison.Ete] = 16;
                }else
	            {
                    // Param_OuvBaie_E uses the same six-value layout as the seasonal arrays.
                    if (a_RT_Data_Baie.Param_OuvBaie_E.Length != 6)
                    {
                        throw new RT_Data_Exception("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en calcul de la TIC n'est pas dimensionné correctement", a_RT_Data_Baie, "Param_OuvBaie_E");
                    }

                     lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[E_Cadence_Gestion.Nuit, E_Saison.Ete] = a_RT_Data_Baie.Param_OuvBaie_E[0];
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[E_Cadence_Gestion.Nuit, E_Saison.Ete] = a_RT_Data_Baie.Param_OuvBaie_E[1];
                    lCOMETH_Data_Gestion_Ouverture.Theta_op_base[E_Cadence_Gestion.Nuit, E_Saison.Ete] = a_RT_Data_Baie.Param_OuvBaie_E[2];
                    lCOMETH_Data_Gestion_Ouverture.Delta_Theta[E_Cadence_Gestion.Nuit, E_Saison.Ete] = a_RT_Data_Baie.Param_OuvBaie_E[3];
                    lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[E_Cadence_Gestion.Nuit, E_Saison.Ete] = a_RT_Data_Baie.Param_OuvBaie_E[4];
                    lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[E_Cadence_Gestion.Nuit, E_Saison.Ete] = a_RT_Data_Baie.Param_OuvBaie_E[5];
	            }
            }


            // Day parameters are filled for each of the three season indices 0 to 2 from the
            // conventional manual values, whatever mode was declared; only night parameters depend
            // on the input.
            for (int lint_s = 0; lint_s < 3; lint_s++)
            {
                lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[E_Cadence_Gestion.Jour, lint_s] = lPrepro_Ouverture_Baie_Manuel_Conventionnelle.Delta_Theta_op_1();
                lCOMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[E_Cadence_Gestion.Jour, lint_s] = lPrepro_Ouverture_Baie_Manuel_Conventionnelle.Delta_Theta_op_2();
                lCOMETH_Data_Gestion_Ouverture.Theta_op_base[E_Cadence_Gestion.Jour, lint_s] = lPrepro_Ouverture_Baie_Manuel_Conventionnelle.Theta_op_base(lint_s);
                lCOMETH_Data_Gestion_Ouverture.Delta_Theta[E_Cadence_Gestion.Jour, lint_s] = lPrepro_Ouverture_Baie_Manuel_Conventionnelle.Delta_Theta(lint_s);
                lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[E_Cadence_Gestion.Jour, lint_s] = lPrepro_Ouverture_Baie_Manuel_Conventionnelle.Theta_ei_seuil_bas(lint_s);
                lCOMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[E_Cadence_Gestion.Jour, lint_s] = lPrepro_Ouverture_Baie_Manuel_Conventionnelle.Theta_ei_seuil_haut(lint_s);

            }

            #endregion


            #region 4. Calcul des P_auto_nonderog et Cpr pour toutes les zones
           // One entry per occupation zone. The loop below walks the ventilation zone count and
           // uses that index on IndOccZone as well, so both arrays must be at least as long as
           // IndVentZone.
           lCOMETH_Data_Gestion_Ouverture.P_auto_nonderog = new double[aTypologie_Base.IndOccZone.Length];

           // Reads the simulation duration from the cadenceur singleton, so the cadenceur must be
           // set up before this conversion.
           lCOMETH_Data_Baie.Cpr = new double[COMETH.Moteur.Cadenceur.COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur][];

            for (Int32 lint_ZoneVent = 0; lint_ZoneVent < aTypologie_Base.IndVentZone.Length; lint_ZoneVent++)
            {
                //ind_OCCU=Taux d'occupation
                if (aTypologie_Base.IndOccZone[lint_ZoneVent] == 1)
                {
                    // Example: aPocc 0.6 and Pderog 0.5 give 1 - 0.6 + 0.6 * 0.5 = 0.7.
                    lCOMETH_Data_Gestion_Ouverture.P_auto_nonderog[lint_ZoneVent] = 1 - aPocc + (aPocc * (1 - lPderog_Ouv));
                }
                else
                {
                    lCOMETH_Data_Gestion_Ouverture.P_auto_nonderog[lint_ZoneVent] = 1;
               }


                // The noise coefficient depends on the bay's Exp_BR code, the zone's occupation
                // flag and aPocc; a new helper is created for each zone.
                lCOMETH_Data_Baie.Cpr[lint_ZoneVent] = new Prepro_Bruit_Conventionnel().Get_Cpr((int)a_RT_Data_Baie.Exp_BR, aTypologie_Base.IndOccZone[lint_ZoneVent], aPocc);


            }
            
            #endregion

            #region "affectation à COMETH_Data_Baie"

            // The opening management object is attached only after all seasons and zones are
            // filled.
            lCOMETH_Data_Baie.Gestion_Ouverture = lCOMETH_Data_Gestion_Ouverture;
            #endregion

            return lCOMETH_Data_Baie;

        }




    }

}
