/*
 * Builds calculation-engine data objects from RT input objects: a season object with fixed day
 * numbers and thresholds plus the typology's reference occupant count, a heat-exchanger object
 * copied field by field, and a local fan object. The fan conversion first rejects one invalid
 * input combination, then copies the powers, scales the recirculation flows and sets fixed
 * thresholds and coil values. The three methods share no state, so they can be called in any
 * order.
 */
using System;
using RE2020.Core;
using RE2020.Core.Engine;


namespace RE2020.Services.PreProcessing
{
    internal partial class Prepro_RT_Service : COMETH_Objet
    {

        #region building of Calcul data structures

        /// <summary>
        /// Returns a COMETH_Data_Saison_Groupe_Algo2012 through its base type COMETH_Data_Saison.
        /// Only aTypologie is read; aRT_Data_Groupe and aAltitude do not affect the result.
        /// </summary>
        internal COMETH_Data_Saison Convert_Data_Saison(RT_Data_Groupe aRT_Data_Groupe, RE2020.Services.Typologie.Typologie_Base aTypologie, E_Classe_Altitude aAltitude)
        {
            COMETH_Data_Saison_Groupe_Algo2012 lRet = new COMETH_Data_Saison_Groupe_Algo2012();

            // These day numbers are constants and do not depend on any input.
            lRet.jour_fin_vrai_ch = 56;
            lRet.jour_debut_faux_ch = 182;
            lRet.jour_fin_faux_ch = 252;
            lRet.jour_debut_vrai_ch = 0;
            lRet.jour_fin_vrai_fr = 245;
            lRet.jour_debut_faux_fr = 365;
            lRet.jour_fin_faux_fr = 8;
            lRet.jour_debut_vrai_fr = 182;

            //.Usage
            if (aTypologie.Usage == RT_Usage.Maison_individuelle || aTypologie.Usage == RT_Usage.Residentiel_collectif
                || aTypologie.Usage == RT_Usage.Residence_Medicalisee)
            {
                lRet.cat_amb = 1;
            }
            else
            {
                lRet.cat_amb = 1;
            }
            lRet.seuil_debut_ch = 40;
            lRet.seuil_debut_fr = 40;
            lRet.seuil_fin_ch = 2;
            lRet.seuil_fin_fr = 2;
            lRet.Seuil_nb_redemarrage = 1;
            lRet.Nb_occ_ref = aTypologie.Nb_occ_ref;
            return lRet;
        }


        internal COMETH_Data_Echangeur_EG Convert_Data(RT_Data_Echangeur_EG aRT_EchangeurEG)
        {
            // A missing exchanger gives null rather than an empty object, so callers must check
            // for null.
            if (aRT_EchangeurEG == null)
            {
                return null;
            }

            COMETH_Data_Echangeur_EG lRet = new COMETH_Data_Echangeur_EG();
            {
                lRet.Index = aRT_EchangeurEG.Index;
                lRet.Name = aRT_EchangeurEG.Name;
                lRet.Statut_Efficacite_Recuperateur = aRT_EchangeurEG.Statut_Efficacite_Recuperateur;
                lRet.Efficacite_Echangeur_fixe = aRT_EchangeurEG.Efficacite_Echangeur_fixe;
                lRet.Ctrans = aRT_EchangeurEG.Ctrans;

                lRet.Id_Gen = aRT_EchangeurEG.Id_Gen;
            }
            return lRet;
        }

        private COMETH_Data_Ventilateur_Local Convert_Data_Ventilateur_Local(RT_Data_Emetteur aRT_Data_Emetteur)
        {
            double lH2S = 3600;
            COMETH_Data_Ventilateur_Local lRet = new COMETH_Data_Ventilateur_Local();

            // Copied before the validation below, but a thrown exception discards lRet anyway.
            lRet.Gest_vcv = (int)aRT_Data_Emetteur.Gest_vcv;
            #region Contrôle des combinaisons incorrectes
            //  Mode automatique électrique + I_spv = Oui => exception
            if (aRT_Data_Emetteur.Gest_vcv == E_Gestion_Ventilation.Regulation_Automatique_Permettant_Un_Arret_Total_Des_Ventilateurs_Lorsque_La_Temperature_De_Consigne_Est_Atteinte
                && aRT_Data_Emetteur.I_spv == RT_Oui_Non.Oui)
            {
                // Stops the conversion and reports the emitter and the I_spv field, so no partial
                // fan object is ever returned.
                throw new InputDataException("En mode automatique avec sonde déportée, la super petite vitesse est interdite.", aRT_Data_Emetteur, "I_spv");
            }
            #endregion

            lRet.I_spv = aRT_Data_Emetteur.I_spv == RT_Oui_Non.Oui;
            lRet.P_VCV_gv = aRT_Data_Emetteur.P_VCV_gv;
            lRet.P_VCV_mv = aRT_Data_Emetteur.P_VCV_mv;
            lRet.P_VCV_pv = aRT_Data_Emetteur.P_VCV_pv;
            lRet.P_VCV_spv = aRT_Data_Emetteur.P_VCV_spv;
            // Fixed thresholds of equal size and opposite sign, not read from the input.
            lRet.Seuil_VCV_pvmv_ch = 20;
            lRet.Seuil_VCV_pvmv_fr = -20;

            lRet.Id_Em = aRT_Data_Emetteur.Index;
            // Each flow is divided by 3600, so an input of 720 becomes 0.2.
            lRet.Q_v_recirc_GV = aRT_Data_Emetteur.Q_v_recirc_GV / lH2S;
            lRet.Q_v_recirc_MV = aRT_Data_Emetteur.Q_v_recirc_MV / lH2S;
            lRet.Q_v_recirc_PV = aRT_Data_Emetteur.Q_v_recirc_PV / lH2S;
            lRet.Id_Regul_Batt = aRT_Data_Emetteur.Id_Regul_Batt;

            // Constant coil values applied to every emitter, whatever its input.
            lRet.Theta_batt_dim = 9;
            lRet.FB_batt = 0.8;

            return lRet;
        }
        #endregion
    }

}
