/*
 * Simulates a rooftop air-handling unit at each simulation step. It sums supply and return flows
 * from its terminals and sets the fresh-air share. Return air passes through an optional heat
 * exchanger with frost protection and then a mixing box, after which fan heat and optional
 * adiabatic humidification are added. Supply temperature, humidity, heating and cooling shares and
 * fan energy are pushed back to the terminals. Initialise runs Convert_Data, which validates the
 * input and binds the delegate fields to the two-, three- or four-damper variants and to the
 * exchanger, bypass and flow-regulation variants; Run then relies on the restart flag,
 * night-cooling indicator and nominal flow totals that Init sets. Calcul_Debits_PartieII may redo
 * the chain with maximum flows once terminal loads are known, and flows and group temperatures
 * saved at the end of Run feed the hysteresis of the next call.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;
using System.ComponentModel.Composition;
using COMETH.Extensions.Outils;

namespace T5_Obdelio_UAT_RA
{
    /// <summary>
    /// MEF export whose DataType metadata names T5_Obdelio_UAT_RA_Data, the type pData casts Data
    /// to; Data must hold that type for any calculation to run.
    /// </summary>
    [Export(typeof(IMoteur_Ventilation_Mecanique_Extension))]
    [ExportMetadata("DataType", "T5_Obdelio_UAT_RA.T5_Obdelio_UAT_RA_Data")]
    public class T5_Obdelio_UAT_RA: Moteur_Object_Base, IMoteur_Ventilation_Mecanique_Extension, IMoteur_Extension, IMoteur_Ventilation_Mecanique_Multi_Fonctions, IMoteur_Ventilation_Mecanique, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        /// <summary>
        /// Parameterless step signature reused for the damper-specific return-air temperature,
        /// rejected-air temperature and rejected-air flow steps bound in Convert_Data.
        /// </summary>
        private delegate void DCalcul_Temp_et_W();


        /// <summary>
        /// Creates the terminal lists and the three dictionaries that carry state between steps.
        /// The dictionaries start empty and are filled at the end of Run, so hysteresis lookups in
        /// a later call need entries for each terminal Index and group stored by an earlier Run.
        /// </summary>
        public T5_Obdelio_UAT_RA()
        {
            // Attention à ne pas dupliquer les instanciation des coll dans convert data qui appel en double les coll boite de melagn
            m_Ventil_Specifique_Repris_Collection = new List<IMoteur_Ventil_Specifique_Repris>();
            m_Ventil_Specifique_Soufflage_Collection = new List<IMoteur_Ventil_Specifique_Souffle>();

            m_Temp_Int_Groupe_h_2 = new Dictionary<int, double>();

            m_Qv_souf_cond_prev = new Dictionary<int, double>();
            m_Qv_rep_cond_prev = new Dictionary<int, double>();
        }

        ~T5_Obdelio_UAT_RA() { }

        private ISortieMoteur<double> m_Sortie_Theta_ext;
        private ISortieMoteur<double> m_Sortie_Rho_ext;
        private ISortieMoteur<int> m_Sortie_Tsimul;
        private ISortieMoteur<double> m_Sortie_Wext;
        private ISortieMoteur<double> m_Sortie_Teau;
        private ISortieMoteur<int> m_Sortie_Heure_Legal;
        private NORBEMEX_Data_Ventilation_Mecanique m_Data;

        /// <summary>
        /// Typed view of Data through an as-cast: it yields null when Data holds any other type,
        /// and every pData member access would then throw.
        /// </summary>
        private T5_Obdelio_UAT_RA_Data pData
        {
            get { return Data as T5_Obdelio_UAT_RA_Data; }
        }

        /// <summary>
        /// Its Valeur is read as the outdoor temperature by the fresh-air, bypass, night-cooling
        /// and duct-loss calculations, and with the 273 offset for the outdoor density.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Theta_ext
        {
            get { return m_Sortie_Theta_ext; }
            set { m_Sortie_Theta_ext = value; }
        }

        [RT_SortieClimat(RT_Types_SortiesClimat.Rho_ext)]
        public ISortieMoteur<double> Rho_ext
        {
            get { return m_Sortie_Rho_ext; }
            set { m_Sortie_Rho_ext = value; }
        }

        /// <summary>
        /// Used only as the index into Ivent, so Ivent needs an entry for every Tsimul value
        /// reached.
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> Tsimul
        {
            get { return m_Sortie_Tsimul; }
            set { m_Sortie_Tsimul = value; }
        }

        /// <summary>
        /// Outdoor humidity ratio, blended with the recirculated humidity by mass flow in the
        /// mixing box.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Wesite)]
        public ISortieMoteur<double> Wext
        {
            get { return m_Sortie_Wext; }
            set { m_Sortie_Wext = value; }
        }

        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> Teau
        {
            get { return m_Sortie_Teau; }
            set { m_Sortie_Teau = value; }
        }

        /// <summary>
        /// Compared with the night-cooling start and end hours in Calcul_Aut_tempo.
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Heure_Legal
        {
            get { return m_Sortie_Heure_Legal; }
            set { m_Sortie_Heure_Legal = value; }
        }

        /// <summary>
        /// Validates input and binds every variant delegate; Run and Calcul_Debits_PartieII invoke
        /// those delegates, so this must complete first. It throws when a supply and a return
        /// terminal serve different groups, when an adiabatic unit that is not indirect feeds
        /// cooling-linked terminals, when the nominal heating supply temperature is 22 or lower or
        /// the cooling one 22 or higher, or when night-cooling hours fall outside the night window.
        /// </summary>
        private void Convert_Data()
        {

            // TEST COHERENCE

            foreach (IMoteur_Ventil_Specifique_Repris aRepris in m_Ventil_Specifique_Repris_Collection)
            {

                // Every supply terminal is compared with every return terminal, so all terminals
                // must share one Index_Groupe; with either list empty nothing is checked.
                foreach (IMoteur_Ventil_Specifique_Souffle aSouff in m_Ventil_Specifique_Soufflage_Collection)
                {

                    if (aSouff.Index_Groupe != aRepris.Index_Groupe) throw (new System.Exception("« Un système de ventilation de type unité de toiture ne peut desservir qu’un groupe uniquement."));



                }

            }

            // Si le system est adiab et qu'il possède un BAD en zone, il ne peut pas avoir de D.A.V.


            if (pData.Is_adiab == RT_Oui_Non.Oui)
            {
                // Set when any return or supply terminal is linked to a cooling emitter; each loop
                // stops at its first hit.
                bool BAD_en_zone = false;
                foreach (IMoteur_Ventil_Specifique_Repris aRepris in m_Ventil_Specifique_Repris_Collection)
                { if (aRepris.IsRelieClim) { BAD_en_zone = true; break; } }

                foreach (IMoteur_Ventil_Specifique_Souffle aSouff in m_Ventil_Specifique_Soufflage_Collection)
                { if (aSouff.IsRelieClim) { BAD_en_zone = true; break; } }

                if (BAD_en_zone == true && pData.Type_adiab != E_Type_Rafraichissement_Adiab.Indirect)
                    throw (new System.Exception("Un émetteur de refroidissement ne peut être relié qu’à un système de ventilation de type unité autonome de toiture sans rafraichissement adiabatique ou en fonctionnement adiabatique indirect"));

            }



            m_Id = pData.Index;
            m_Name = pData.Name;
            // Controle sur température souffle nom

            if (pData.T_sou_nom_chaud <= 22)
                throw (new System.Exception("« Titre V UAT: la température nominale de soufflage en mode chauffage ne peut pas être inférieure à 22°C."));

            if (pData.T_sou_nom_froid >= 22)
                throw (new System.Exception("« Titre V UAT: la température nominale de soufflage en mode refroidissement ne peut pas être supérieure à 22°C."));






            // Calcul C.E.E
            if (pData.Certificat_Efficacite_Echangeur == RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Certifiee) { m_Epsilon_ini = pData.Epsilon; }
            else if (pData.Certificat_Efficacite_Echangeur == RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Justifiee) { m_Epsilon_ini = pData.Epsilon * 0.9; }
            else { m_Epsilon_ini = Math.Min(pData.Epsilon * 0.8, 0.5); }


            // Every supply terminal starts from the reference density m_Rho_ref;
            // Calcul_T_Air_Souffle later replaces it with a value derived from the terminal's own
            // supply temperature.
            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Soufflage in m_Ventil_Specifique_Soufflage_Collection)
            {
                aVentil_Soufflage.Rho_Souff = m_Rho_ref;
            }


            // Choix entre les deux version de calcul d'indicateur epsilon
            if(pData.Is_ByPass == RT_Oui_Non.Non) Calcul_Ind_Epsilon = new DCalcul_Epsilon(Calcul_Ind_Epsilon_Sans_Bypass_h);
            else Calcul_Ind_Epsilon = new DCalcul_Epsilon(Calcul_Ind_Epsilon_Avec_Bypass_h);

            // Choix entre les déffirentes méthode de calcul de l'epsilon sans bypass
            if (pData.Type_Echangeur == RT_Type_Echangeur_Ventilation.Echangeur_Ventilation_Simplifie)
                Calcul_Epsilon_Sans_ByPass = new DCalcul_Epsilon(Calcul_Epsilon_Echangeur_Simplifie);
            else
            {
                // With no exchanger the zero-efficiency variant is bound. Otherwise the detailed
                // flow arrangement selects counterflow or parallel flow, and any other value falls
                // to crossflow.
                if (pData.Type_Echangeur == RT_Type_Echangeur_Ventilation.Aucun)
                { Calcul_Epsilon_Sans_ByPass = new DCalcul_Epsilon(Calcul_Epsilon_Nul); }
                else
                {
                    if (pData.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Contre_Courant)
                        Calcul_Epsilon_Sans_ByPass = new DCalcul_Epsilon(Calcul_Epsilon_Echangeur_Contre_Courant);
                    else
                    {
                        if (pData.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Paralleles)
                            Calcul_Epsilon_Sans_ByPass = new DCalcul_Epsilon(Calcul_Epsilon_Echangeur_Courants_Parallèles);
                        else
                            Calcul_Epsilon_Sans_ByPass = new DCalcul_Epsilon(Calcul_Epsilon_Echangeur_Courants_Croises);
                    }

                }
            }


            // Choix entre les différent niveau (débit cste ou var) de calcul de la température de soufflage en bouches.
            if (pData.Id_Regulation_Debit == E_Type_Regulation_Debit.Debit_Constant)
                Calcul_T_souf_bouches = new DCalcul_T_souf_bouches(Calcul_T_souf_bouches_Debit_Constant);
            else
                Calcul_T_souf_bouches = new DCalcul_T_souf_bouches(Calcul_T_souf_bouches_Debit_Variable);


            // Choix de la méthode de calcul du débit massique repris en fonction du nombre de volets.
            if (pData.Id_Type_UT_DF == E_Type_UT_DF.Deux_Volets)
            {
                // Two dampers: the same return-flow method serves both passes, the exchanger and
                // antifreeze step is the static no-op, and the mixing box blends recirculated air
                // with untreated outdoor air.
                Calcul_Debits_Massiques_Repris_Partie_I = new DCalcul_Debits_Massiques(Calcul_Debits_Massiques_Repris_2Volets);
                MAJ_Debits_Massiques_Repris_Partie_II = new DCalcul_Debits_Massiques(Calcul_Debits_Massiques_Repris_2Volets);

                Calcul_Puissances_Conso_vent_Partie_I = new DCalcul_Puissances(Calcul_Puissances_Conso_vent_2Volets);
                MAJ_Puissances_Conso_vent_Partie_II = new DCalcul_Puissances(MAJ_Puissances_2Volets_Partie_II);

                Calcul_T_et_W_repris = new DCalcul_Temp_et_W(Calcul_T_air_repris_2Volets);

                Calcul_T_Air_Rejete = new DCalcul_Temp_et_W(Calcul_T_Air_Rejete_2_Volets);
                Calcul_Qm_Air_Rejete = new DCalcul_Temp_et_W(Calcul_Qm_Air_Rejete_2_Volets);
                MAJ_T_Air_Rejete = new DCalcul_Temp_et_W(Calcul_T_Air_Rejete_2_Volets);
                MAJ_Qm_Air_Rejete = new DCalcul_Temp_et_W(Calcul_Qm_Air_Rejete_2_Volets);

                Calcul_Donnees_Echangeur_et_Antigel = new DCalcul_Donnees_Echangeur_et_Antigel(Methode_Vide);
                Calcul_Donnees_Boite_de_Melange = new DCalcul_Donnees_Boite_de_Melange(Calcul_Donnees_Boite_de_melange_2_Volets);

            }
            else
            {
                // Three or four dampers: return flows come from the terminals, the exchanger and
                // antifreeze run, and the first-pass rejected-air flow and temperature come from
                // the exchanger exhaust outlet.
                Calcul_Debits_Massiques_Repris_Partie_I = new DCalcul_Debits_Massiques(Calcul_Debits_Massiques_Repris_3ou4Volets_Partie_I);
                MAJ_Debits_Massiques_Repris_Partie_II = new DCalcul_Debits_Massiques(MAJ_Debits_Massiques_Rep_3ou4_Volets_Partie_II);

                Calcul_Puissances_Conso_vent_Partie_I = new DCalcul_Puissances(Calcul_Puissances_Conso_vent_3ou4_Volets);
                MAJ_Puissances_Conso_vent_Partie_II = new DCalcul_Puissances(MAJ_Puissances_3ou4_Volets_Partie_II);

                Calcul_T_et_W_repris = new DCalcul_Temp_et_W(Calcul_T_air_repris_3ou4_Volets);

                Calcul_T_Air_Rejete = new DCalcul_Temp_et_W(Calcul_T_Air_Rejete_3ou4_Volets);
                Calcul_Qm_Air_Rejete = new DCalcul_Temp_et_W(Calcul_Qm_Air_Rejete_3ou4_Volets);

                Calcul_Donnees_Echangeur_et_Antigel = new DCalcul_Donnees_Echangeur_et_Antigel(Calcul_Donnees_Echangeur_et_Antigel_3ou4_Volets);
                Calcul_Donnees_Boite_de_Melange = new DCalcul_Donnees_Boite_de_Melange(Calcul_Donnees_Boite_de_melange_3ou4_Volets);

                // Only the second-pass rejected-air steps differ between three and four dampers;
                // for an Id_Type_UT_DF value other than these two, MAJ_T_Air_Rejete and
                // MAJ_Qm_Air_Rejete stay unbound.
                if (pData.Id_Type_UT_DF == E_Type_UT_DF.Trois_Volets)
                {
                    MAJ_T_Air_Rejete = new DCalcul_Temp_et_W(MAJ_T_Rejetee_3Volets);
                    MAJ_Qm_Air_Rejete = new DCalcul_Temp_et_W(MAJ_Qm_Rejetee_3Volets);
                }
                else if (pData.Id_Type_UT_DF == E_Type_UT_DF.Quatre_Volets)
                {
                    MAJ_T_Air_Rejete = new DCalcul_Temp_et_W(MAJ_T_Rejetee_4Volets);
                    MAJ_Qm_Air_Rejete = new DCalcul_Temp_et_W(MAJ_Qm_Rejetee_4Volets);
                }
            }

            // Initialisation

            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Soufflage in m_Ventil_Specifique_Soufflage_Collection) { aVentil_Soufflage.A_cond_souf = 0; }
            // Zeroing A_cond on every terminal makes R zero in the duct-loss formulas, so exp(0)
            // is 1 and the loss factor is 0 until A_cond is set to something else.
            foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in m_Ventil_Specifique_Repris_Collection) { aVentil_Repris.A_cond_rep = 0; }

            // Is_Rafnoc 1 selects summer night cooling: hours and thresholds are loaded once from
            // Param_Rafnoc_Ete and the season flag is recomputed on each call from Aut_Fr_pro. Any
            // other non-zero value selects all-year night cooling: the season flag is fixed at 1
            // here and the summer or mid-season parameter set is chosen on each call. Zero leaves
            // both delegates on the no-op.
            if (pData.Is_Rafnoc != 0)
            {
                if (pData.Is_Rafnoc == 1)
                {
                    // Summer mode checks only the summer hours; all-year mode checks both the
                    // summer and the mid-season hours.
                    Test_Coherence_Param_Saisonniers_Rafnoc(pData.Param_Rafnoc_Ete[0], pData.Param_Rafnoc_Ete[1]);
                    Calcul_Aut_saison = new D_Calcul_Aut_saison(Calcul_Aut_saison_Ete);
                    Calcul_Params_Rafnoc_Ete();
                }
                else
                {
                    Test_Coherence_Param_Saisonniers_Rafnoc(pData.Param_Rafnoc_Ete[0], pData.Param_Rafnoc_Ete[1]);
                    Test_Coherence_Param_Saisonniers_Rafnoc(pData.Param_Rafnoc_MiSaison[0], pData.Param_Rafnoc_MiSaison[1]);
                    Calcul_Aut_saison_toute_Lannee();
                    Calcul_Params_Rafnoc = new D_Calcul_Params_Rafnoc(Calcul_Params_Rafnoc_toute_Lannee);
                }
            }

        }

        /// <summary>
        /// Accepts only hours in the night window (8 or below, 21 or above) with the end not before
        /// the start on the same night. Start 22 with end 6 passes; start 6 with end 23 fails the
        /// third clause; start 23 with end 22 fails the first clause; 9 for either hour fails the
        /// range check.
        /// </summary>
        private void Test_Coherence_Param_Saisonniers_Rafnoc(double Hleg_deb_rafnoc, double Hleg_fin_rafnoc)
        {
            // Test cohérence données rafnoc recu par le moteur: distinction entre le rafnoc d'été, le rafnoc toute l'année (aucun Rafnoc reporté dans cette période).
            if ((Hleg_deb_rafnoc > 8) && (Hleg_deb_rafnoc < 21))
                throw new Exception("L'heure légale de début de période de rafraichissement nocturne doit être comprise entre 21h et 8h");

            if ((Hleg_fin_rafnoc > 8) && (Hleg_fin_rafnoc < 21))
                throw new Exception("L'heure légale de fin de période de rafraichissement nocturne doit être comprise entre 21h et 8h");

            if ((Hleg_fin_rafnoc >= 21 && Hleg_deb_rafnoc >= 21 && Hleg_fin_rafnoc < Hleg_deb_rafnoc) ||
                (Hleg_fin_rafnoc <= 8 && Hleg_deb_rafnoc <= 8 && Hleg_fin_rafnoc < Hleg_deb_rafnoc)
                || (Hleg_fin_rafnoc >= 21 && Hleg_deb_rafnoc <= 8))
                throw new Exception("Sur la période nuit (21h à 8h), l'heure légale de fin de période de rafraichissement nocturne doit être ultérieure à l'heure légale de début");
        }

        /// <summary>
        /// Adiabatic cooling is allowed only when the flow-weighted return temperature exceeds
        /// Theta_i_Base and no return terminal allows heating. For an adiabatic unit Run calls this
        /// before anything else, so every later step sees the current flag.
        /// </summary>
        private void Calcul_Aut_adiab()
        {
            if (T_air_int_moy > pData.Theta_i_Base && Aut_Ch != 1)
            { m_Aut_adiab = 1; }
            else { m_Aut_adiab = 0; }


        }


        private static void Methode_Vide() { }


        /// <summary>
        /// Summer mode: the season flag is 1 only while every return terminal reports
        /// Aut_Fr_Int_pro.
        /// </summary>
        private void Calcul_Aut_saison_Ete()
        {

            if (Aut_Fr_pro == 1) m_Aut_Saison = 1;
            else m_Aut_Saison = 0;
        }

        private void Calcul_Aut_saison_toute_Lannee()
        {

            m_Aut_Saison = 1;

        }

        /// <summary>
        /// The parameter arrays need at least six entries: start hour, end hour, the operative
        /// temperature that latches night cooling on, the one below which it drops, the margin
        /// below Theta_op_act, and the lowest allowed outdoor temperature.
        /// </summary>
        private void Calcul_Params_Rafnoc_Ete()
        {

            m_Hleg_deb_rafnoc = pData.Param_Rafnoc_Ete[0];
            m_Hleg_fin_rafnoc = pData.Param_Rafnoc_Ete[1];
            m_Theta_sd_dec_rafnoc = pData.Param_Rafnoc_Ete[2];
            m_Theta_sd_arr_rafnoc = pData.Param_Rafnoc_Ete[3];
            m_Delta_Theta_lim_rafnoc = pData.Param_Rafnoc_Ete[4];
            m_Theta_ext_rafnoc = pData.Param_Rafnoc_Ete[5];

        }

        /// <summary>
        /// All-year mode: summer parameters while every return terminal reports Aut_Fr_Int_pro,
        /// mid-season parameters otherwise, re-chosen on every Calcul_Rafnoc call.
        /// </summary>
        private void Calcul_Params_Rafnoc_toute_Lannee()
        {

            // echange des param rafnoc été et mi saison si aut_Fr_pro == 0, au prealable, 
            // on consulte les paramètres de ces deux périodes.
            if (Aut_Fr_pro == 1)
            {
                m_Hleg_deb_rafnoc = pData.Param_Rafnoc_Ete[0];
                m_Hleg_fin_rafnoc = pData.Param_Rafnoc_Ete[1];
                m_Theta_sd_dec_rafnoc = pData.Param_Rafnoc_Ete[2];
                m_Theta_sd_arr_rafnoc = pData.Param_Rafnoc_Ete[3];
                m_Delta_Theta_lim_rafnoc = pData.Param_Rafnoc_Ete[4];
                m_Theta_ext_rafnoc = pData.Param_Rafnoc_Ete[5];
            }
            else
            {
                m_Hleg_deb_rafnoc = pData.Param_Rafnoc_MiSaison[0];
                m_Hleg_fin_rafnoc = pData.Param_Rafnoc_MiSaison[1];
                m_Theta_sd_dec_rafnoc = pData.Param_Rafnoc_MiSaison[2];
                m_Theta_sd_arr_rafnoc = pData.Param_Rafnoc_MiSaison[3];
                m_Delta_Theta_lim_rafnoc = pData.Param_Rafnoc_MiSaison[4];
                m_Theta_ext_rafnoc = pData.Param_Rafnoc_MiSaison[5];
            }

        }

        /// <summary>
        /// Time-window test that supports windows crossing midnight, with both ends inclusive.
        /// Start 22 and end 6 put the end before the start, so the OR form applies: hours 23 and 3
        /// give 1 while 12 gives 0. Start 1 and end 5 use the AND form.
        /// </summary>
        private void Calcul_Aut_tempo()
        {
            if (m_Hleg_fin_rafnoc >= m_Hleg_deb_rafnoc)
            {
                if (Heure_Legal.Valeur >= m_Hleg_deb_rafnoc && Heure_Legal.Valeur <= m_Hleg_fin_rafnoc)
                    m_Aut_tempo = 1;
                else
                    m_Aut_tempo = 0;
            }
            else
            {
                if (Heure_Legal.Valeur >= m_Hleg_deb_rafnoc || Heure_Legal.Valeur <= m_Hleg_fin_rafnoc)
                    m_Aut_tempo = 1;
                else
                    m_Aut_tempo = 0;

            }

        }

        /// <summary>
        /// Night cooling is useful only when outdoor air is at least m_Theta_ext_rafnoc and at
        /// least m_Delta_Theta_lim_rafnoc cooler than the warmest zone. With Theta_op_act 26 and a
        /// margin of 2, outdoor air must lie between the minimum and 24.
        /// </summary>
        private void Calcul_Aut_rafnoc_Text()
        {
            if (Theta_ext.Valeur >= m_Theta_ext_rafnoc && Theta_ext.Valeur <= Theta_op_act - m_Delta_Theta_lim_rafnoc)
                m_Aut_rafnoc = 1;
            else
                m_Aut_rafnoc = 0;
        }

        /// <summary>
        /// Latching state kept between calls. It switches on when the warmest zone reaches the
        /// start threshold, stays on while the coolest zone remains at or above the stop threshold,
        /// and drops to 0 as soon as the coolest zone falls below it.
        /// </summary>
        private void Calcul_i_rafnoc_commun() // état precedent
        {
            if (Theta_op_desact >= m_Theta_sd_arr_rafnoc &&
                (Theta_op_act >= m_Theta_sd_dec_rafnoc || m_i_rafnoc_commun_h == 1))
                m_i_rafnoc_commun_h = 1;
            else
                m_i_rafnoc_commun_h = 0;
        }

        /// <summary>
        /// Product of four 0/1 flags, so night cooling is active only when the season, the time
        /// window, the outdoor condition and the latch all allow it.
        /// </summary>
        private void Calcul_i_rafnoc_active()
        {
            m_i_rafnoc_active = m_Aut_Saison * m_Aut_tempo * m_Aut_rafnoc * m_i_rafnoc_commun_h;
        }

        /// <summary>
        /// Every return and supply terminal receives the same indicator.
        /// </summary>
        private void Transmet_I_rafnoc_Aux_Ventil_Spec()
        {

            foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in m_Ventil_Specifique_Repris_Collection)
            { aVentil_Repris.I_rafnoc_active = m_i_rafnoc_active; }

            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Souff in m_Ventil_Specifique_Soufflage_Collection)
            { aVentil_Souff.I_rafnoc_active = m_i_rafnoc_active; }

        }

        protected delegate void D_Calcul_Aut_saison();
        protected delegate void D_Calcul_Params_Rafnoc();

        /// <summary>
        /// Order matters: parameters are chosen before the time-window and outdoor tests that read
        /// them, and the latch is updated before the product. Init calls this, and the flow,
        /// fan-power, fresh-air and bypass steps read the resulting m_i_rafnoc_active.
        /// </summary>
        public void Calcul_Rafnoc()
        {
            if (pData.Is_Rafnoc != 0)
            {
                Calcul_Params_Rafnoc();
                Calcul_Aut_tempo();
                Calcul_Aut_saison();
                Calcul_Aut_rafnoc_Text();
                Calcul_i_rafnoc_commun();
                Calcul_i_rafnoc_active();
                Transmet_I_rafnoc_Aux_Ventil_Spec();
            }
        }

        /// <summary>
        /// Two-damper recirculated state, recomputed from the first return terminal only when some
        /// air is returned (m_Qm_rep_cond below 0); otherwise m_T_recy and m_W_recy keep their
        /// previous values. W_ext here blends Temp_Int and outdoor temperature by B2nd, and W_int
        /// blends the return mean with that value by mass flow.
        /// </summary>
        private void Calcul_T_air_repris_2Volets()
        {

            if (m_Qm_rep_cond < 0)
            {
                // Calcul du W recirculé
                double T_air_ext, T_recy, R, W_ext, W_int;
                double Resistance_Suppl = 0.02;

                // Duct conductance: A_cond_rep reduced by the leak ratio, divided by R_rep plus a
                // fixed 0.02; a zero A_cond gives zero loss.
                R = ((1 - m_Ventil_Specifique_Repris_Collection[0].Ratfuitevc) * m_Ventil_Specifique_Repris_Collection[0].A_cond_rep) / (m_Ventil_Specifique_Repris_Collection[0].R_rep + Resistance_Suppl);
                W_ext = (1 - B2nd) * m_Ventil_Specifique_Repris_Collection[0].Temp_Int + B2nd * Theta_ext.Valeur;
                W_int = (m_Qm_rep_spec * T_air_int_moy + (m_Qm_rep_cond - m_Qm_rep_spec) * W_ext) / m_Qm_rep_cond;
                // Standard exponential duct loss: the outlet moves from W_int toward W_ext by 1 -
                // exp(-R / (Ca * |Qm|)). The absolute flow keeps the factor 1 - exp(...) between
                // 0 and 1.
                T_air_ext = (W_int - (W_int - W_ext) * (1 - Math.Exp(-R / (m_Ca * Math.Abs(m_Qm_rep_cond)))));
                T_recy = T_air_ext;
                m_T_recy = T_recy;
                // Humidity is not duct-corrected: the recirculated humidity is the first return
                // terminal's W_Int.
                m_W_recy = m_Ventil_Specifique_Repris_Collection[0].W_Int;

            }

        }

        /// <summary>
        /// Three- or four-damper return: a duct-corrected temperature per return terminal, averaged
        /// by each terminal's return mass flow into m_T_extr1. Return fan heat is added to get
        /// m_T_extr2, and indirect adiabatic cooling of the exhaust is applied when active. It
        /// reads m_Pvent_rep, so Run computes fan powers before this step.
        /// </summary>
        private void Calcul_T_air_repris_3ou4_Volets()
        {
            double Resistance_Suppl = 0.02, R, W_int;
            double W_ext, T_recy = 0;
            double T_extr_Ponderee = 0;
            double Qm_extr_Ponderee = 0;
            double W_extr;

            foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in m_Ventil_Specifique_Repris_Collection)
            {
                R = ((1 - aVentil_Repris.Ratfuitevc) * aVentil_Repris.A_cond_rep) / (aVentil_Repris.R_rep + Resistance_Suppl);
                W_ext = (1 - B2nd) * aVentil_Repris.Temp_Int + B2nd * Theta_ext.Valeur;
                W_int = (m_Qm_rep_spec * T_air_int_moy + (m_Qm_rep_cond - m_Qm_rep_spec) * W_ext) / m_Qm_rep_cond;
                // As in the two-damper case, this uses the absolute flow in the exponent, so the
                // duct loss factor stays between 0 and 1.
                T_recy = (W_int - (W_int - W_ext) * (1 - Math.Exp(-R / (m_Ca * Math.Abs(m_Qm_rep_cond)))));
                // Each terminal is weighted by its own conditioned mass flow, so T_extr1 is the
                // flow-weighted mean of the per-terminal values.
                double Qm_BC = aVentil_Repris.Rho_Int * Math.Min(-Math.Pow(10, -6), aVentil_Repris.Qv_rep_cond);
                T_extr_Ponderee += T_recy * Qm_BC;
                Qm_extr_Ponderee += Qm_BC;

            }

            // T_extr_ponderee et W_ext_pondere sont les température et hum spé ponder des US à une LST au bouches; il faut maintenant
            // re-chauffer cet air pour le ramener à la temperature voulu pour l'air rejeté à la centrale UAT 3 ou 4 volets.
            
            
            
            m_T_extr1 = T_extr_Ponderee / Qm_extr_Ponderee;
            
            // Fan heat m_Pel·Pvent_rep/(Ca·|Qm|) is skipped below 1e-3 kg/s to avoid dividing by a
            // near-zero flow. With Pvent_rep 1000 W and |Qm| 2 kg/s it adds 0.8·1000/(1006·2) ≈
            // 0.40 K.
            if (Math.Abs(m_Qm_rep_cond) < Math.Pow(10,-3)) m_T_extr2 = m_T_extr1;
            else m_T_extr2 = m_T_extr1 + m_Pel * m_Pvent_rep / (m_Ca * Math.Abs(m_Qm_rep_cond));

            // Dans le cas d'un fonctionnement adiabatique indirect, il y a du refroidissement adiab
            // sur l'air rejeté par la centrale.
            double a_delta_hum = 0;
            W_extr = m_Ventil_Specifique_Repris_Collection[0].W_Int; // on prend le W_int du premier BAD.

            // Indirect adiabatic case: the humidity gain from CalculDeltaHum at m_T_extr1 raises
            // m_W_extr, and the temperature drops by 2500 times that gain, so a gain of 0.002
            // lowers m_T_extr2 by 5 K. Otherwise the exhaust keeps the first return terminal's
            // humidity and the temperature shift stays 0.
            if (pData.Is_adiab == RT_Oui_Non.Oui && m_Aut_adiab == 1
                && pData.Type_adiab == E_Type_Rafraichissement_Adiab.Indirect
                && Math.Abs(m_Qm_rep_spec) > 0.00001)              
            {
                a_delta_hum = CalculDeltaHum(m_T_extr1, W_extr);
                m_W_extr = W_extr + a_delta_hum;
                a_delta_hum = -2500 * a_delta_hum;
            }
            else
            {
                m_W_extr = W_extr;                
            }

            m_T_extr2 = m_T_extr2+a_delta_hum;

        }

        /// <summary>
        /// Bypass choice and efficiency must come before antifreeze, which reads m_Epsilon_h.
        /// </summary>
        private void Calcul_Donnees_Echangeur_et_Antigel_3ou4_Volets() { Calcul_Epsilon_h(); Calcul_Donnees_Antigel(); }

        /// <summary>
        /// Bypass (efficiency 0) is forced while indirect adiabatic cooling or night cooling runs.
        /// Otherwise it opens when outdoor air is cooler than the return mean but above the
        /// seasonal outdoor limit, and the return mean is above the seasonal indoor limit. Winter
        /// limits apply whenever any return terminal allows heating, summer limits otherwise.
        /// </summary>
        private void Calcul_Ind_Epsilon_Avec_Bypass_h()
        {
            if (pData.Is_adiab == RT_Oui_Non.Oui && m_Aut_adiab == 1 && pData.Type_adiab == E_Type_Rafraichissement_Adiab.Indirect)
                m_Ind_ByPass = 1;
            else
            {
                if (m_i_rafnoc_active == 1) m_Ind_ByPass = 1;
                else
                {
                    if (Aut_Ch == 1)
                    {
                        if (Theta_ext.Valeur < T_air_int_moy && Theta_ext.Valeur > pData.T_ext_bp_hiver && T_air_int_moy > pData.T_int_bp_hiver)
                            m_Ind_ByPass = 1;
                        else
                            m_Ind_ByPass = 0;
                    }
                    else
                    {
                        if (Theta_ext.Valeur < T_air_int_moy && Theta_ext.Valeur > pData.T_ext_bp_ete && T_air_int_moy > pData.T_int_bp_ete)
                            m_Ind_ByPass = 1;
                        else
                            m_Ind_ByPass = 0;
                    }

                }
            }


        }

        /// <summary>
        /// Without a bypass damper, only night cooling disables heat recovery.
        /// </summary>
        private void Calcul_Ind_Epsilon_Sans_Bypass_h()
        {
            if (m_i_rafnoc_active == 1) m_Ind_ByPass = 1;
            else m_Ind_ByPass = 0;
        }

        /// <summary>
        /// With bypass, efficiency and exchanger electric consumption are zeroed. Otherwise the
        /// consumption is Pelec_ech and the bound efficiency variant runs; Calcul_Conso_Bouches
        /// later adds m_Conso_ech to the fan consumption.
        /// </summary>
        private void Calcul_Epsilon_h()
        {
            Calcul_Ind_Epsilon();
            if (m_Ind_ByPass == 1) { m_Epsilon_h = 0; m_Conso_ech = 0; }

            else
            {
                m_Conso_ech = pData.Pelec_ech;
                Calcul_Epsilon_Sans_ByPass();
            }
        }

        /// <summary>
        /// Capacity rates use magnitudes because the exhaust flow is negative. m_C is Cmin/Cmax in
        /// (0,1] and m_NUT is UA/Cmin. For example, fresh air at 1 kg/s and exhaust at -0.8 kg/s
        /// give 1006 and 804.8 W/K, so m_C is 0.8, and a UA of 1609.6 gives NUT 2.
        /// </summary>
        private void Calcul_Donnees_Echangeur_Detaille()
        {
            // m_Ca en J/kg.K; 
            m_C_air_rejete = m_Ca * Math.Abs(m_Qm_air_extrait);
            m_C_air_neuf = m_Ca * Math.Abs(m_Qm_air_neuf);
            m_C = Math.Min(m_C_air_neuf, m_C_air_rejete) / Math.Max(m_C_air_neuf, m_C_air_rejete);
            //m_UA est en W/K
            m_NUT = pData.UA / Math.Min(m_C_air_neuf, m_C_air_rejete);

        }


        /// <summary>
        /// Counterflow effectiveness. The general form is 0/0 when m_C is exactly 1, so that case
        /// uses NUT/(NUT+1), which is 2/3 for NUT 2. The result is then rescaled by
        /// Cmin/C_air_neuf, leaving it unchanged when fresh air has the smaller capacity rate.
        /// </summary>
        private void Calcul_Epsilon_Echangeur_Contre_Courant()
        {
            Calcul_Donnees_Echangeur_Detaille();
            if (m_C == 1) m_Epsilon_h = m_NUT / (m_NUT + 1);
            else m_Epsilon_h = (1 - Math.Exp(-m_NUT * (1 - m_C)))
                    / (1 - (m_C * Math.Exp(-m_NUT * (1 - m_C))));

            m_Epsilon_h = m_Epsilon_h * Math.Min(m_C_air_neuf, m_C_air_rejete) / (m_C_air_neuf);
        }

        private void Calcul_Epsilon_Nul()
        {
            m_Epsilon_h = 0;

        }


        /// <summary>
        /// Parallel-flow effectiveness, bounded by 1/(1+m_C) as NUT grows. With m_C 1 and NUT 2 it
        /// gives (1-e^-4)/2 ≈ 0.49 before the Cmin/C_air_neuf factor.
        /// </summary>
        private void Calcul_Epsilon_Echangeur_Courants_Parallèles()
        {
            Calcul_Donnees_Echangeur_Detaille();

            m_Epsilon_h = (1 - Math.Exp(-m_NUT * (1 + m_C))) / (1 + m_C);

            // En effet, NUT, m et epsilon sont calculés par rapport au fluide où ils sont maximum, il faut donc corriger en multipliant par Cmin/Cair
            m_Epsilon_h = m_Epsilon_h * Math.Min(m_C_air_neuf, m_C_air_rejete) / (m_C_air_neuf);
        }

        /// <summary>
        /// Crossflow effectiveness from NUT and m_C. With m_C 1 and NUT 2 it gives 1/(2/(1-e^-2) -
        /// 0.5) ≈ 0.55 before the rescaling.
        /// </summary>
        private void Calcul_Epsilon_Echangeur_Courants_Croises()
        {
            Calcul_Donnees_Echangeur_Detaille();
            m_Epsilon_h = 1 / ((1 / (1 - Math.Exp(-m_NUT))) + (m_C / (1 - Math.Exp(-m_NUT * m_C))) - (1 / m_NUT));

            // En effet, NUT, m et epsilon sont calculés par rapport au fluide où ils sont maximum, il faut donc corriger en multipliant par Cmin/Cair
            m_Epsilon_h = m_Epsilon_h * Math.Min(m_C_air_neuf, m_C_air_rejete) / (m_C_air_neuf);
        }

        /// <summary>
        /// m_Epsilon_ini is set once in Convert_Data: a certified Epsilon is used as given, a
        /// justified one is multiplied by 0.9, and any other is min(0.8·Epsilon, 0.5). For Epsilon
        /// 0.75 that gives 0.75, 0.675 or 0.5.
        /// </summary>
        private void Calcul_Epsilon_Echangeur_Simplifie() { m_Epsilon_h = this.m_Epsilon_ini; }

        /// <summary>
        /// Frost protection while heating with recovery. A first exhaust-outlet estimate with
        /// untreated outdoor air feeds m_T_e_ech_min together with T_s_ech_rep_LIM. Fresh air is
        /// preheated to the higher of outdoor and that value, costing Qm_air_neuf·Ca·rise, and both
        /// outlets are recomputed from the preheated inlet. For T_extr2 20, outdoor -10, efficiency
        /// 0.8 and limit 2, the estimate is -4, preheat reaches 3.5, m_T_souf1 becomes 16.7 and
        /// m_T_extr3 6.8. Without heating or recovery no energy is used.
        /// </summary>
        private void Calcul_Donnees_Antigel()
        {
            if (Aut_Ch == 1 && m_Epsilon_h > 0)
            {
                m_T_extr3 = m_T_extr2 - m_Epsilon_h * (m_T_extr2 - m_T_AN);
                m_T_e_ech_min = m_T_extr3 + (pData.T_s_ech_rep_LIM - m_T_extr3) / m_Epsilon_h;

                m_T_souff_ag = Math.Max(m_T_AN, m_T_e_ech_min);
                m_Conso_ag = m_Qm_air_neuf * m_Ca * Math.Max(0, (m_T_souff_ag - m_T_AN));
            }
            else
            {
                m_T_souff_ag = m_T_AN;
                m_Conso_ag = 0;
            }
            m_T_souf1 = m_T_souff_ag + m_Epsilon_h * (m_T_extr2 - m_T_souff_ag);
            m_T_extr3 = m_T_extr2 - m_Epsilon_h * (m_T_extr2 - m_T_souff_ag);
        }

        /// <summary>
        /// Mixes recirculated air, taken after return fan heat (m_T_extr2, m_W_extr), with fresh
        /// air leaving the exchanger, weighted by mass flow. Supply at 2 kg/s with 0.5 kg/s fresh
        /// air at 15 °C and return at 22 °C gives (1.5·22 + 0.5·15)/2 = 20.25 °C. The fresh-air
        /// humidity is the untreated outdoor Wext.
        /// </summary>
        private void Calcul_Donnees_Boite_de_melange_3ou4_Volets()
        {

            // Manque le cas des prélèvements

            m_T_souf_melange = ((m_Qm_souf_cond - m_Qm_air_neuf) * m_T_extr2 + m_Qm_air_neuf * m_T_souf1) / m_Qm_souf_cond;
            m_W_souf_mel = ((m_Qm_souf_cond - m_Qm_air_neuf) * m_W_extr + m_Qm_air_neuf * Wext.Valeur) / m_Qm_souf_cond;


        }

        /// <summary>
        /// The two-damper mix uses the duct-corrected recirculated state and untreated outdoor air,
        /// since this variant runs no exchanger step.
        /// </summary>
        private void Calcul_Donnees_Boite_de_melange_2_Volets()
        {
            // Manque le cas ou il y a des prélèvements;

            m_T_souf_melange = ((m_Qm_souf_cond - m_Qm_air_neuf) * m_T_recy + m_Qm_air_neuf * m_T_AN) / m_Qm_souf_cond;
            m_W_souf_mel = ((m_Qm_souf_cond - m_Qm_air_neuf) * m_W_recy + m_Qm_air_neuf * Wext.Valeur) / m_Qm_souf_cond;

        }

        /// <summary>
        /// First-pass supply flows. Leaks are removed from each terminal's conditioned flows (only
        /// from values of at least 1e-3) and the flows are floored at 1e-6. Unless night cooling is
        /// active, either the ZN or the CH flow is then copied into Qv_souf_cond according to
        /// adiabatic mode, flow regulation, occupancy and restart, and the mass flows are summed.
        /// While adiabatic cooling is allowed during occupancy or restart, the flow comes from the
        /// temperature hysteresis instead.
        /// </summary>
        private void Calcul_Debits_Massiques_Souf_Partie_I()
        {
            double Qm_souf_cond = 0;
            double Qm_souf_spec = 0;
            double Qm_souf_spec_fuit = 0;
            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Souffle in m_Ventil_Specifique_Soufflage_Collection)
            {
                if (m_i_rafnoc_active == 1)
                {
                    // ici les débits sont massiques..
                    aVentil_Souffle.Qv_souf_cond = aVentil_Souffle.Qv_souf_cond - aVentil_Souffle.Qv_souf_fuites;
                    aVentil_Souffle.Qv_souf_cond = Math.Max(Math.Pow(10, -6), aVentil_Souffle.Qv_souf_cond);
                }
                // These casts require each supply terminal to implement
                // IMoteur_Ventil_Specifique_Souffle_DAV; otherwise an InvalidCastException is
                // thrown.
                if (Math.Abs(((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Souffle).Qv_souf_ZN_cond) >= Math.Pow(10, -3))
                    ((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Souffle).Qv_souf_ZN_cond -= aVentil_Souffle.Qv_souf_fuites;

                ((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Souffle).Qv_souf_ZN_cond = Math.Max(Math.Pow(10, -6), ((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Souffle).Qv_souf_ZN_cond);

                if (Math.Abs(((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Souffle).Qv_souf_CH_cond) >= Math.Pow(10, -3))
                    ((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Souffle).Qv_souf_CH_cond -= aVentil_Souffle.Qv_souf_fuites;

                ((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Souffle).Qv_souf_CH_cond = Math.Max(Math.Pow(10, -6), ((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Souffle).Qv_souf_CH_cond);





            }

            #region débits massiques    

            if (pData.Is_adiab == RT_Oui_Non.Non)
            {
                if (pData.Id_Regulation_Debit == E_Type_Regulation_Debit.Debit_Constant)
                {
                    // Constant flow: unoccupied hours without restart use the ZN flow and every
                    // other case the CH flow. Under night cooling the terminal's own Qv_souf_cond,
                    // already reduced by leaks above, is kept.
                    if (Ivent[Tsimul.Valeur] == 0 && !m_Irelance)
                    {

                        foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Souffle in m_Ventil_Specifique_Soufflage_Collection)
                        {
                            if (m_i_rafnoc_active != 1)
                            {
                                aVentil_Souffle.Qv_souf_cond = ((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Souffle).Qv_souf_ZN_cond;

                            }
                            // Il faudra couper la récupération de chaleur sur le BAI quand il n'y a pas de rafnoc

                            Calcul_Debit_Massique_BC_Soufflage(ref Qm_souf_cond, ref Qm_souf_spec, aVentil_Souffle, Qm_souf_spec_fuit);

                        }

                    }

                    else
                    {
                        foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Souffle in m_Ventil_Specifique_Soufflage_Collection)
                        {
                            if (m_i_rafnoc_active != 1)
                            {
                                aVentil_Souffle.Qv_souf_cond = ((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Souffle).Qv_souf_CH_cond;
                            }
                            Calcul_Debit_Massique_BC_Soufflage(ref Qm_souf_cond, ref Qm_souf_spec, aVentil_Souffle, Qm_souf_spec_fuit);
                        }
                    }

                }

                else if (pData.Id_Regulation_Debit == E_Type_Regulation_Debit.Debit_Variable)
                {
                    // Variable flow starts from the ZN flow here; the second pass switches to the
                    // CH flow.
                    foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Souffle in m_Ventil_Specifique_Soufflage_Collection)
                    {

                        if (m_i_rafnoc_active != 1)
                        {

                            aVentil_Souffle.Qv_souf_cond = ((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Souffle).Qv_souf_ZN_cond;
                        }
                        Calcul_Debit_Massique_BC_Soufflage(ref Qm_souf_cond, ref Qm_souf_spec, aVentil_Souffle, Qm_souf_spec_fuit);

                    }
                }
            }
            else if (pData.Is_adiab == RT_Oui_Non.Oui)
            {
                // An adiabatic unit whose adiabatic cooling is not allowed uses the ZN flow
                // whatever the occupancy.
                if (m_Aut_adiab == 0)
                {
                    foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Souffle in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        // Si on est pas en fonct rafnoc, on stock le débit max en debit cond. du BAD (sans distingo ZN ou Chaud car les st permenant sont en indus).
                        if (m_i_rafnoc_active != 1)
                        {
                            aVentil_Souffle.Qv_souf_cond = ((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Souffle).Qv_souf_ZN_cond;
                        }
                        Calcul_Debit_Massique_BC_Soufflage(ref Qm_souf_cond, ref Qm_souf_spec, aVentil_Souffle, Qm_souf_spec_fuit);
                    }
                }
                else
                {

                    if (Ivent[Tsimul.Valeur] == 0 && !m_Irelance)
                    {
                        foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Souffle in m_Ventil_Specifique_Soufflage_Collection)
                        {
                            if (m_i_rafnoc_active != 1)
                            {

                                aVentil_Souffle.Qv_souf_cond = ((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Souffle).Qv_souf_ZN_cond;
                            }
                            Calcul_Debit_Massique_BC_Soufflage(ref Qm_souf_cond, ref Qm_souf_spec, aVentil_Souffle, Qm_souf_spec_fuit);
                        }
                    }

                    else
                    {
                        foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Souffle in m_Ventil_Specifique_Soufflage_Collection)
                        {
                            double Qm_souf_cond_BC;
                            // The hysteresis returns a mass flow, which is converted back to
                            // volume with the terminal's density. The lookup needs an entry saved
                            // for this terminal's Index by an earlier Run.
                            Qm_souf_cond_BC = Calcul_Debit_BC_cond_Hysterisis(false, m_Qv_souf_cond_prev[aVentil_Souffle.Index], ((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Souffle).Qv_souf_ZN_cond,
                                                                            ((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Souffle).Qv_souf_CH_cond,
                                                                            aVentil_Souffle.Temp_Int,
                                                                            aVentil_Souffle.Rho_Souff,
                                                                            aVentil_Souffle.Ratfuitevc,
                                                                            aVentil_Souffle.Index_Groupe);
                            aVentil_Souffle.Qv_souf_cond = Qm_souf_cond_BC / aVentil_Souffle.Rho_Souff;
                            double Qm_Fuites = aVentil_Souffle.Rho_Souff * (1 - aVentil_Souffle.Ratfuitevc) * Qm_souf_spec_fuit;
                            Qm_souf_cond = Qm_souf_cond + Qm_souf_cond_BC;


                            // On calcul les débits de soufflage spécifique ((on peut pas additionner des débits passant par lesmêmes singuliarités)))
                            if (Qm_souf_cond_BC < Math.Pow(10, -3))

                                Qm_souf_spec = Qm_souf_spec + Qm_souf_cond_BC;
                            else
                                Qm_souf_spec = Qm_souf_spec + (Qm_souf_cond_BC - Qm_Fuites);
                            // Qv_souf receives the running total of specific flow divided by this
                            // terminal's density, as in Calcul_Debit_Massique_BC_Soufflage.
                            aVentil_Souffle.Qv_souf = Qm_souf_spec / aVentil_Souffle.Rho_Souff;

                        }


                    }
                }
            }

            #endregion

            m_Qm_souf_cond = Qm_souf_cond;
            m_Qm_souf_spec = Qm_souf_spec;

        }

        /// <summary>
        /// Adds one terminal's conditioned mass flow to the running totals. Below 1e-3 kg/s the
        /// whole flow counts as specific; above it, the leak mass flow is subtracted. Qv_souf is
        /// then set from the running total, not from this terminal's share alone.
        /// </summary>
        private void Calcul_Debit_Massique_BC_Soufflage(ref double Qm_souf_cond, ref double Qm_souf_spec, IMoteur_Ventil_Specifique_Souffle aVentil_Souffle, double aQv_fuites)
        {
            double Qm_BC_cond_souf = aVentil_Souffle.Rho_Souff * aVentil_Souffle.Qv_souf_cond;
            double Qm_Fuites = aVentil_Souffle.Rho_Souff * (1 - aVentil_Souffle.Ratfuitevc) * aQv_fuites;

            Qm_souf_cond = Qm_souf_cond + Qm_BC_cond_souf;

            if (Qm_BC_cond_souf < Math.Pow(10, -3))

                Qm_souf_spec = Qm_souf_spec + Qm_BC_cond_souf;
            else
                Qm_souf_spec = Qm_souf_spec + (Qm_BC_cond_souf - Qm_Fuites);
            aVentil_Souffle.Qv_souf = Qm_souf_spec / aVentil_Souffle.Rho_Souff;
        }

        /// <summary>
        /// Return counterpart of the supply helper. Flows are negative, so the small-flow test is
        /// greater than -1e-3, and for larger returns the leak mass flow, taken at the outdoor
        /// density m_Rho_AN, is subtracted.
        /// </summary>
        private void Calcul_Debit_Massique_BC_Repris(ref double Qm_rep_cond, ref double Qm_rep_spec, IMoteur_Ventil_Specifique_Repris aVentil_Repris, double aQm_rep_cond_gs, double aQv_fuites)
        {

            double Qm_Fuites = m_Rho_AN * (1 - aVentil_Repris.Ratfuitevc) * aQv_fuites;

            Qm_rep_cond = Qm_rep_cond + aQm_rep_cond_gs;

            // On calcul les débits de soufflage spécifique  (on peut pas additionner des débits passant par les mêmes singuliarités).
           
            if (aQm_rep_cond_gs > - Math.Pow(10, -3))
                Qm_rep_spec = Qm_rep_spec + aQm_rep_cond_gs;
            else
                Qm_rep_spec = Qm_rep_spec + (aQm_rep_cond_gs - Qm_Fuites);
            aVentil_Repris.Qv_rep = Qm_rep_spec / aVentil_Repris.Rho_Int;
        }

        /// <summary>
        /// Temperature hysteresis for a conditioned mass flow; return flows are negated on entry
        /// and on exit so the comparisons work on positive magnitudes. The thresholds are: ref cold
        /// = Theta_i_Base, ZN = base+Δ1, ref hot = base+Δ2, CH = base+Δ1+Δ2. At or below ref cold
        /// the ZN flow is used, and at or above CH the CH flow. A rising temperature holds the
        /// previous flow up to ZN, then ramps toward CH but never below it. A falling one holds it
        /// down to ref hot, then ramps over [ref cold, ref hot] but never above it.
        /// </summary>
        private double Calcul_Debit_BC_cond_Hysterisis(bool isRep, double aQv_cond, double aQ_ZN_cond, double aQ_CH_cond, double aThetaInt, double aRho, double aRatfuitevc, int aIndex_groupe)
        {
            // DIFFERENCIER CHAUD, FROID ET FONCTIONNEMENT NORMAL.....
            double Qv_BC_Max = aQv_cond;
            double aQ_ZN_cond_tmp = aQ_ZN_cond;
            double aQ_CH_cond_tmp = aQ_CH_cond;
            if (isRep)
            {
                Qv_BC_Max *= -1;
                aQ_ZN_cond_tmp *= -1;
                aQ_CH_cond_tmp *= -1;
            }

            double Qv_BC_cond = 0;
            if (m_i_rafnoc_active != 1)
            {
                double aTheta_ZN = pData.Theta_i_Base + pData.Delta_Theta_i1;
                double aTheta_CH = pData.Theta_i_Base + pData.Delta_Theta_i1 + pData.Delta_Theta_i2;
                double aTheta_ref_Chaud = pData.Theta_i_Base + pData.Delta_Theta_i2;
                double aTheta_ref_Froid = pData.Theta_i_Base;
                // Si en dessous de theta_ref_chaud on est en chaud à prior
                if (aThetaInt <= aTheta_ref_Froid)
                {
                    Qv_BC_cond = aRho * aQ_ZN_cond_tmp;

                }
                else if (aThetaInt >= aTheta_CH)
                {
                    Qv_BC_cond = aRho * aQ_CH_cond_tmp;
                }
                else if (m_Temp_Int_Groupe_h_2[aIndex_groupe] <= aThetaInt)// montée
                {
                    // Rising example: base 20, Δ1 1 and Δ2 3 give ZN 21 and CH 24. At 22.5 °C with
                    // ZN flow 1, CH flow 3, previous flow 1.2 and density 1.2, the ramp is 1 +
                    // 2·1.5/3 = 2, so the result is 1.2·max(2, 1.2) = 2.4.
                    if (aThetaInt <= aTheta_ZN)

                        Qv_BC_cond = aRho * Qv_BC_Max;

                    else
                        Qv_BC_cond =Math.Max (aRho * (aQ_ZN_cond_tmp + (aQ_CH_cond_tmp - aQ_ZN_cond_tmp) * (aThetaInt - aTheta_ZN) / (aTheta_CH - aTheta_ZN)),aRho*Qv_BC_Max);
                }
                else // descente
                {
                    if (aThetaInt >= aTheta_ref_Chaud)
                    {
                        Qv_BC_cond = aRho * Qv_BC_Max;
                    }
                    else
                        Qv_BC_cond = Math.Min(aRho * (aQ_ZN_cond_tmp + (aQ_CH_cond_tmp - aQ_ZN_cond_tmp) * (aThetaInt - aTheta_ref_Froid) / (aTheta_ref_Chaud - aTheta_ref_Froid)),aRho*Qv_BC_Max);
                }


            }
            else
            {
                // Si on utilise du rafnoc, on revient à l'indus.
                Qv_BC_cond = aRho * Qv_BC_Max;
            }

            if (isRep)
            {
                Qv_BC_cond *= -1;
            }

            return Qv_BC_cond;

        }




        /// <summary>
        /// Sets the outdoor state and fresh-air mass flow; night cooling means all fresh air.
        /// Without active adiabatic cooling, the flow is the ZN supply total up to T_ENC and ramps
        /// linearly to the full supply flow at T_ENF. Above T_ENF it stays at the ZN total
        /// (standard), or goes to full supply while outdoor air is below the return mean
        /// (optimised). With T_ENC 10, T_ENF 20, outdoor 15, ZN total 1 and supply 3, that gives 1
        /// + 2·0.5 = 2 kg/s and a ratio of 2/3.
        /// </summary>
        private void Calcul_Donnees_AN()
        {

            bool aCalcul_AN_Reg = true;
            m_T_AN = Theta_ext.Valeur;
            // This density is also used for return leak flows.
            m_Rho_AN = 351.6 / (273 + m_T_AN);


            if (m_i_rafnoc_active == 1)
                m_Qm_air_neuf = m_Qm_souf_cond;
            else
            {

                if (pData.Is_adiab == RT_Oui_Non.Non || (pData.Is_adiab == RT_Oui_Non.Oui && m_Aut_adiab == 0))
                {
                    double Q_ZN_cond_souff_TOT = 0;
                    foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Soufflage in m_Ventil_Specifique_Soufflage_Collection)
                        Q_ZN_cond_souff_TOT = Q_ZN_cond_souff_TOT + ((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Soufflage).Qv_souf_ZN_cond * aVentil_Soufflage.Rho_Souff;

                    // Above T_ENF, a Type_regul_AN that is neither standard nor optimised leaves
                    // m_Qm_air_neuf at its previous value.
                    if (m_T_AN <= pData.T_ENC)
                        m_Qm_air_neuf = Q_ZN_cond_souff_TOT;
                    else if (m_T_AN > pData.T_ENC && m_T_AN < pData.T_ENF)
                        m_Qm_air_neuf = Q_ZN_cond_souff_TOT + (m_Qm_souf_cond - Q_ZN_cond_souff_TOT) * ((m_T_AN - pData.T_ENC) / (pData.T_ENF - pData.T_ENC));
                    else if (pData.Type_regul_AN == E_Type_Regulation.Regulation_standard)
                        m_Qm_air_neuf = Q_ZN_cond_souff_TOT;
                    else if (pData.Type_regul_AN == E_Type_Regulation.Regulation_optimisee)
                    {
                        if (m_T_AN < T_air_int_moy)
                            m_Qm_air_neuf = m_Qm_souf_cond;
                        else
                            m_Qm_air_neuf = Q_ZN_cond_souff_TOT;
                    }

                }
                else
                {
                    aCalcul_AN_Reg = false;
                }

            }
            // With adiabatic cooling active the unit runs on all fresh air and the ratio is fixed
            // at 1. Otherwise m_T_aux_AN is fresh over supply flow, and the rejected-air steps
            // compare it with 1.
            if (aCalcul_AN_Reg == false)
            {
                m_T_aux_AN = 1;
                m_Qm_air_neuf = m_Qm_souf_cond;
            }
            else
                m_T_aux_AN = m_Qm_air_neuf / m_Qm_souf_cond;

        }

        /// <summary>
        /// First-pass return flows for three or four dampers. The local m_Qm_rep_cond shadows the
        /// field until the final assignment through this. Leak removal mirrors the supply side, but
        /// Math.Min with 1e-6 keeps return flows at or below that small bound, matching their
        /// negative sign. Selection then follows the same adiabatic, regulation, occupancy and
        /// hysteresis rules as the supply.
        /// </summary>
        private void Calcul_Debits_Massiques_Repris_3ou4Volets_Partie_I()
        {
            double m_Qm_rep_cond = 0;
            double Qm_rep_spec = 0;
            double Qm_rep_spec_fuit = 0;
            foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in m_Ventil_Specifique_Repris_Collection)
            {
                if (m_i_rafnoc_active == 1)
                {
                    // ici les débits sont massiques..
                    aVentil_Repris.Qv_rep_cond = aVentil_Repris.Qv_rep_cond - aVentil_Repris.Qv_rep_fuites;
                    aVentil_Repris.Qv_rep_cond = Math.Min(Math.Pow(10, -6), aVentil_Repris.Qv_rep_cond);
                }
                // Same cast requirement: every return terminal must implement
                // IMoteur_Ventil_Specifique_Repris_DAV.
                if (Math.Abs(((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_ZN_cond) >= Math.Pow(10, -3))
                    ((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_ZN_cond -= aVentil_Repris.Qv_rep_fuites;

                ((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_ZN_cond = Math.Min(Math.Pow(10, -6), ((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_ZN_cond);

                if (Math.Abs(((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_CH_cond) >= Math.Pow(10, -3))
                    ((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_CH_cond -= aVentil_Repris.Qv_rep_fuites;

                ((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_CH_cond = Math.Min(Math.Pow(10, -6), ((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_CH_cond);

            }

            if (pData.Is_adiab == RT_Oui_Non.Non) // inutile car la régul du NEUF peut provoquer des recirc d'air neuf
            {
                Calcul_Debits_Massiques_Repris_3ou4Volets_Partie_I_Fonction_Type_Regul_Debit(ref m_Qm_rep_cond, ref Qm_rep_spec, Qm_rep_spec_fuit);
            }
            else if (pData.Is_adiab == RT_Oui_Non.Oui)
            {
                if (m_Aut_adiab == 0)
                {
                    Calcul_Debits_Massiques_Repris_3ou4Volets_Partie_I_Fonction_Type_Regul_Debit(ref m_Qm_rep_cond, ref Qm_rep_spec, Qm_rep_spec_fuit);
                }

                else
                {
                    // pour prendre en compte les calcul toute année pour le rafnoc, en fonct adiab, on est obligé de raler le rafnoc.
                    // Du coup le RAFA n'est pas très figidèle, mais on doit prendre en compte les calculs annuels.
                    if (Ivent[Tsimul.Valeur] == 0 && !m_Irelance)
                    {
                        foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in m_Ventil_Specifique_Repris_Collection)
                        {
                            double m_Qm_rep_cond_GS = 0;
                            if (m_i_rafnoc_active == 1)
                            {
                                m_Qm_rep_cond_GS = aVentil_Repris.Rho_Int * ((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_cond;
                            }
                            else

                                m_Qm_rep_cond_GS = aVentil_Repris.Rho_Int * ((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_ZN_cond;
                            Calcul_Debit_Massique_BC_Repris(ref m_Qm_rep_cond, ref Qm_rep_spec, aVentil_Repris, m_Qm_rep_cond_GS, Qm_rep_spec_fuit);
                        }

                    }
                    else
                    {
                        foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in m_Ventil_Specifique_Repris_Collection)
                        {
                            double m_Qm_rep_cond_GS;
                            m_Qm_rep_cond_GS = Calcul_Debit_BC_cond_Hysterisis(true, m_Qv_rep_cond_prev[aVentil_Repris.Index], ((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_ZN_cond,
                                                                            ((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_CH_cond,
                                                                            aVentil_Repris.Temp_Int,
                                                                            aVentil_Repris.Rho_Int,
                                                                            aVentil_Repris.Ratfuitevc,
                                                                            aVentil_Repris.Index_Groupe);

                            aVentil_Repris.Qv_rep_cond = m_Qm_rep_cond_GS / aVentil_Repris.Rho_Int;
                            double Qm_Fuites = m_Rho_AN * (1 - aVentil_Repris.Ratfuitevc) * Qm_rep_spec_fuit;
                            m_Qm_rep_cond = m_Qm_rep_cond + m_Qm_rep_cond_GS;

                            // On calcul les débits de repr. spécifique  (on peut pas additionner des débits passant par les mêmes singuliarités).
                            if (m_Qm_rep_cond_GS > -Math.Pow(10, -3))

                                Qm_rep_spec = Qm_rep_spec + m_Qm_rep_cond_GS;
                            else
                                Qm_rep_spec = Qm_rep_spec + (m_Qm_rep_cond_GS - Qm_Fuites);

                            aVentil_Repris.Qv_rep = Qm_rep_spec / aVentil_Repris.Rho_Int;
                        }
                    }
                }
            }
            this.m_Qm_rep_cond = m_Qm_rep_cond;
            m_Qm_rep_spec = Qm_rep_spec;
        }

        /// <summary>
        /// Return selection when adiabatic cooling is absent or not allowed. Constant flow uses ZN
        /// when unoccupied without restart and CH otherwise; variable flow uses ZN. Under night
        /// cooling the terminal's own Qv_rep_cond is used instead.
        /// </summary>
        private void Calcul_Debits_Massiques_Repris_3ou4Volets_Partie_I_Fonction_Type_Regul_Debit(ref double aQm_rep_cond, ref double aQm_rep_spec, double aQv_fuites)
        {
            if (pData.Id_Regulation_Debit == E_Type_Regulation_Debit.Debit_Constant)
            {
                if (Ivent[Tsimul.Valeur] == 0 && !m_Irelance)
                {
                    foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in m_Ventil_Specifique_Repris_Collection)
                    {
                        double Qm_rep_cond_GS = 0;
                        if (m_i_rafnoc_active == 1)
                        {
                            Qm_rep_cond_GS = aVentil_Repris.Rho_Int * ((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_cond;
                        }
                        else

                            Qm_rep_cond_GS = aVentil_Repris.Rho_Int * ((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_ZN_cond;
                        Calcul_Debit_Massique_BC_Repris(ref aQm_rep_cond, ref aQm_rep_spec, aVentil_Repris, Qm_rep_cond_GS, aQv_fuites);
                    }
                }
                else
                {
                    foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in m_Ventil_Specifique_Repris_Collection)
                    {
                        double Qm_rep_cond_GS = 0;
                        if (m_i_rafnoc_active == 1)
                            Qm_rep_cond_GS = aVentil_Repris.Rho_Int * aVentil_Repris.Qv_rep_cond;
                        else
                            Qm_rep_cond_GS = aVentil_Repris.Rho_Int * ((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_CH_cond;
                        Calcul_Debit_Massique_BC_Repris(ref aQm_rep_cond, ref aQm_rep_spec, aVentil_Repris, Qm_rep_cond_GS, aQv_fuites);
                    }
                }


            }
            else if (pData.Id_Regulation_Debit == E_Type_Regulation_Debit.Debit_Variable)
            {
                foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in m_Ventil_Specifique_Repris_Collection)
                {

                    double Qm_rep_cond_GS = 0;
                    if (m_i_rafnoc_active == 1)
                        Qm_rep_cond_GS = aVentil_Repris.Rho_Int * aVentil_Repris.Qv_rep_cond;
                    else
                        Qm_rep_cond_GS = aVentil_Repris.Rho_Int * ((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_ZN_cond;
                    Calcul_Debit_Massique_BC_Repris(ref aQm_rep_cond, ref aQm_rep_spec, aVentil_Repris, Qm_rep_cond_GS, aQv_fuites);
                }

            }

        }

        /// <summary>
        /// The two-damper return equals minus the recirculated part (supply minus fresh air):
        /// supply at 3 kg/s with 1 kg/s fresh air gives -2 kg/s, added as volume to the first
        /// return terminal's Qv_rep_cond. All fresh air gives 0, and then the specific return and
        /// Qv_rep are 0 too.
        /// </summary>
        private void Calcul_Debits_Massiques_Repris_2Volets()
        {
            double Qm_rep_cond_GS = 0;
            double Qm_rep_spec_fuit = 0;
            m_Qm_rep_cond = -(m_Qm_souf_cond - m_Qm_air_neuf);

            //  Attention sur les débits repris cond et spéc doivent être négatif et avoir le même signe à l'entrée de la boucle de calc itérative.
            m_Ventil_Specifique_Repris_Collection[0].Qv_rep_cond = m_Ventil_Specifique_Repris_Collection[0].Qv_rep_cond + m_Qm_rep_cond / m_Ventil_Specifique_Repris_Collection[0].Rho_Int;



            if (m_Qm_rep_cond < 0)
            {

                Qm_rep_cond_GS = m_Rho_AN * (1 - m_Ventil_Specifique_Repris_Collection[0].Ratfuitevc) * Qm_rep_spec_fuit;
                m_Qm_rep_spec = Math.Min(0, m_Qm_rep_cond - Qm_rep_cond_GS);
                m_Ventil_Specifique_Repris_Collection[0].Qv_rep = m_Qm_rep_spec / m_Ventil_Specifique_Repris_Collection[0].Rho_Int;
            }

            else { m_Qm_rep_spec = 0; m_Ventil_Specifique_Repris_Collection[0].Qv_rep = 0; }

        }

        /// <summary>
        /// Supply fan power: the night-cooling power, otherwise the flow-regulation rule,
        /// otherwise, with adiabatic cooling allowed, a part-load curve on the flow ratio between
        /// the ZN and nominal totals clamped to [0,1]. The cubic has no constant term and its
        /// coefficients sum to 1, so power runs from Pvent_souf_ZN_occ at ratio 0 to Pvent_souf_CH
        /// at 1; ratio 0.5 gives a factor ≈ 0.214. Unoccupied hours or a near-zero flow use
        /// Pvent_souf_ZN_inocc.
        /// </summary>
        private void Calcul_Puissances_Souf()
        {
            if (m_i_rafnoc_active == 1)
            {
                m_Pvent_souf = pData.Pvent_rafnoc_souf;
            }
            else if (pData.Is_adiab == RT_Oui_Non.Non)
            {
                Calcul_Puissances_Souf_Fonction_Type_Regul_Debit();
            }
            else if (pData.Is_adiab == RT_Oui_Non.Oui)
            {
                if (m_Aut_adiab == 0)
                {
                    Calcul_Puissances_Souf_Fonction_Type_Regul_Debit();
                }
                else
                {
                    // First throws on an empty supply list; m_Qv_souf_cond_nom and
                    // m_Qv_souf_cond_ZN come from Init.
                    double aRho = m_Ventil_Specifique_Soufflage_Collection.First().Rho_Souff;
                    double aTaux_Debit = Math.Max(0, Math.Min(1, (m_Qm_souf_cond / aRho - m_Qv_souf_cond_ZN) / (m_Qv_souf_cond_nom - m_Qv_souf_cond_ZN)));

                    if (Ivent[Tsimul.Valeur] == 1 && m_Qm_souf_cond > 0.00001)
                        m_Pvent_souf = pData.Pvent_souf_ZN_occ + (pData.Pvent_souf_CH - pData.Pvent_souf_ZN_occ) * (0.6315 * Math.Pow(aTaux_Debit, 3) + 0.1966 * Math.Pow(aTaux_Debit, 2) + 0.1719 * aTaux_Debit);
                    else
                        m_Pvent_souf = pData.Pvent_souf_ZN_inocc;
                }
            }
        }

        private void Calcul_Puissances_Rep()
        {
            if (m_i_rafnoc_active == 1)
            {
                m_Pvent_rep = pData.Pvent_rafnoc_rep;
            }
            else if (pData.Is_adiab == RT_Oui_Non.Non)
            {
                Calcul_Puissances_Rep_Fonction_Type_Regul_Debit();
            }
            else if (pData.Is_adiab == RT_Oui_Non.Oui)
            {
                if (m_Aut_adiab == 0)
                {
                    Calcul_Puissances_Rep_Fonction_Type_Regul_Debit();
                }
                else
                {
                    // Same curve on the return side, using the magnitude of the negative return
                    // flow and the first return terminal's density.
                    double aRho = m_Ventil_Specifique_Repris_Collection.First().Rho_Int;
                    double aTaux_Debit = Math.Max(0, Math.Min(1, (Math.Abs(m_Qm_rep_cond / aRho) - m_Qv_rep_cond_ZN) / (m_Qv_rep_cond_nom - m_Qv_rep_cond_ZN)));

                    if (Ivent[Tsimul.Valeur] == 1 && Math.Abs(m_Qm_rep_cond) > 0.00001)
                        m_Pvent_rep = pData.Pvent_rep_ZN_occ + (pData.Pvent_rep_CH - pData.Pvent_rep_ZN_occ) * (0.6315 * Math.Pow(aTaux_Debit, 3) + 0.1966 * Math.Pow(aTaux_Debit, 2) + 0.1719 * aTaux_Debit);
                    else
                        m_Pvent_rep = pData.Pvent_rep_ZN_inocc;
                }
            }
        }

        /// <summary>
        /// Constant flow: unoccupied without restart gives the unoccupied ZN power, and every other
        /// case the CH power. Variable flow ignores the restart flag and uses the occupied ZN power
        /// during occupancy.
        /// </summary>
        private void Calcul_Puissances_Rep_Fonction_Type_Regul_Debit()
        {
            if (pData.Id_Regulation_Debit == E_Type_Regulation_Debit.Debit_Constant)
            {
                if (Ivent[Tsimul.Valeur] == 0 && !m_Irelance)
                    m_Pvent_rep = pData.Pvent_rep_ZN_inocc;
                else
                    m_Pvent_rep = pData.Pvent_rep_CH;
            }
            else if (pData.Id_Regulation_Debit == E_Type_Regulation_Debit.Debit_Variable)
            {
                if (Ivent[Tsimul.Valeur] == 0)
                    m_Pvent_rep = pData.Pvent_rep_ZN_inocc;
                else
                    m_Pvent_rep = pData.Pvent_rep_ZN_occ;
            }
        }

        /// <summary>
        /// Supply mirror of the return power rule.
        /// </summary>
        private void Calcul_Puissances_Souf_Fonction_Type_Regul_Debit()
        {
            if (pData.Id_Regulation_Debit == E_Type_Regulation_Debit.Debit_Constant)
            {
                if (Ivent[Tsimul.Valeur] == 0 && !m_Irelance)
                    m_Pvent_souf = pData.Pvent_souf_ZN_inocc;
                else
                    m_Pvent_souf = pData.Pvent_souf_CH;
            }
            else if (pData.Id_Regulation_Debit == E_Type_Regulation_Debit.Debit_Variable)
            {
                if (Ivent[Tsimul.Valeur] == 0)
                    m_Pvent_souf = pData.Pvent_souf_ZN_inocc;
                else
                    m_Pvent_souf = pData.Pvent_souf_ZN_occ;
            }
        }

        /// <summary>
        /// First-pass fan consumption for three or four dampers; Calcul_Conso_Bouches later
        /// replaces m_Conso_vent with the same sum plus m_Conso_ech.
        /// </summary>
        private void Calcul_Puissances_Conso_vent_3ou4_Volets()
        {
            Calcul_Puissances_Souf();
            Calcul_Puissances_Rep();
            m_Conso_vent = m_Pvent_rep + m_Pvent_souf;
        }

        public NORBEMEX_Data_Ventilation_Mecanique Data
        {
            get { return m_Data; }
            set { m_Data = value; }
        }

        public List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection
        {
            get { return this.m_Ventil_Specifique_Repris_Collection; }
        }

        public List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            get { return m_Ventil_Specifique_Soufflage_Collection; }
        }

        /// <summary>
        /// Weight of outdoor temperature in the equivalent temperature around the ducts: 1 (the
        /// default) uses outdoor only, 0 uses the terminal's Temp_Int, and 0.5 their average.
        /// </summary>
        public double B2nd
        {
            get { return m_b; }
            set { m_b = value; }
        }

        /// <summary>
        /// Indexed by Tsimul.Valeur, so it needs an entry for every step reached; the flow and
        /// fan-power choices test 0 and 1.
        /// </summary>
        public int[] Ivent
        {

            /*	Valeur de Ivent :

             *  0 : Hors occ = Ivent notocc qui vaut Ivent Base
             *  1: En occupation = qui vaut le jour Ivent Nomi ou Ivent Réduit
             */

            get { return m_Ivent; }
            set { m_Ivent = value; }
        }

        public int Ind_ByPass
        {
            get { return m_Ind_ByPass; }
            set { m_Ind_ByPass = value; }
        }

        /// <summary>
        /// 1 only when every return terminal has Aut_Fr_Int_pro true, so an empty list gives 1;
        /// drives the night-cooling season and parameter choice.
        /// </summary>
        public int Aut_Fr_pro
        {
            get
            {
                foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in m_Ventil_Specifique_Repris_Collection)
                {
                    if (aVentil_Repris.Aut_Fr_Int_pro == false) return 0;

                }
                return 1;
            }
        }

        /// <summary>
        /// 1 as soon as any return terminal reports a non-zero Aut_Ch_Int, and 0 for an empty list.
        /// It gates frost protection, bypass limits, adiabatic permission and the second pass.
        /// </summary>
        public int Aut_Ch
        {
            get
            {
                foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in Ventil_Specifique_Repris_Collection)
                {
                    if (aVentil_Repris.Aut_Ch_Int != 0) return 1;
                }
                return 0;
            }
        }

        /// <summary>
        /// Same any-terminal rule for cooling; used by the second-pass gate.
        /// </summary>
        public int Aut_Fr
        {
            get
            {
                foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in Ventil_Specifique_Repris_Collection)
                {
                    if (aVentil_Repris.Aut_Fr_Int != 0) return 1;
                }
                return 0;
            }
        }

        /// <summary>
        /// 0/1 flags of the night-cooling chain and adiabatic permission. m_i_rafnoc_commun_h must
        /// keep its value between calls because it feeds back into its own latch condition.
        /// </summary>
        protected int m_Aut_Saison = 0, m_Aut_tempo = 0, m_Aut_rafnoc = 0, m_Aut_adiab = 0;
        protected int m_i_rafnoc_commun_h = 0;
        protected int m_i_rafnoc_active = 0;

        /// <summary>
        /// Both delegates default to the static no-op, so Calcul_Rafnoc does nothing for the steps
        /// Convert_Data does not rebind.
        /// </summary>
        protected D_Calcul_Params_Rafnoc Calcul_Params_Rafnoc = new D_Calcul_Params_Rafnoc(Methode_Vide);
        protected D_Calcul_Aut_saison Calcul_Aut_saison = new D_Calcul_Aut_saison(Methode_Vide);

        /// <summary>
        /// Warmest previous-step operative temperature over the return terminals; it starts from
        /// index 0, so at least one return terminal is needed.
        /// </summary>
        public double Theta_op_act
        {
            get
            {
                double aTheta_op_act = m_Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
                foreach (IMoteur_Ventil_Specifique_Repris aRepris in m_Ventil_Specifique_Repris_Collection)
                {
                    aTheta_op_act = Math.Max(aRepris.Theta_op_h_1, aTheta_op_act);
                }

                return aTheta_op_act;

            }
        }

        /// <summary>
        /// Coolest previous-step operative temperature over the return terminals, with the same
        /// precondition.
        /// </summary>
        public double Theta_op_desact
        {
            get
            {
                double aTheta_op_desact = m_Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
                foreach (IMoteur_Ventil_Specifique_Repris aRepris in m_Ventil_Specifique_Repris_Collection)
                {
                    aTheta_op_desact = Math.Min(aRepris.Theta_op_h_1, aTheta_op_desact);
                }

                return aTheta_op_desact;

            }
        }

        public double C_Vent
        {
            get { return m_Conso_vent; }

        }

        public int Id_Et
        {
            get { return pData.Id_Et; }
        }

        /// <summary>
        /// Holds -99 for two dampers and the exchanger exhaust outlet or the four-damper mix
        /// otherwise.
        /// </summary>
        public double T_Extrait
        {
            get { return this.m_T_air_extrait; }
        }

        /// <summary>
        /// Always 0 for two dampers; otherwise derived from the return flow by the rejected-air
        /// steps.
        /// </summary>
        public double Qm_Air_Extrait
        {
            get { return this.m_Qm_air_extrait; }
        }

        private double m_Conso_vent =0, m_Conso_ag = 0, m_Qm_souf_cond = 0, m_Qm_rep_cond = 0;
        private double m_T_air_extrait = 0, m_Qm_air_extrait = 0;
        private double m_q_eau_pompe = 0, m_Conso_pompe = 0, m_Conso_ech = 0;
        private double m_Conso_aux;

        private delegate void DCalcul_Debits_Massiques();
        private delegate void DCalcul_T_souf_bouches();
        private delegate void DCalcul_Puissances();


        /// <summary>
        /// Variant steps bound once in Convert_Data from the damper count, exchanger type, bypass
        /// option and flow regulation; they start null, so invoking one before Convert_Data throws.
        /// </summary>
        private DCalcul_Debits_Massiques Calcul_Debits_Massiques_Repris_Partie_I;
        private DCalcul_Debits_Massiques MAJ_Debits_Massiques_Repris_Partie_II;

        private DCalcul_Puissances Calcul_Puissances_Conso_vent_Partie_I;
        private DCalcul_Puissances MAJ_Puissances_Conso_vent_Partie_II;

        private DCalcul_Temp_et_W Calcul_T_et_W_repris;



        private DCalcul_Temp_et_W Calcul_T_Air_Rejete;
        private DCalcul_Temp_et_W Calcul_Qm_Air_Rejete;

        private DCalcul_Temp_et_W MAJ_T_Air_Rejete;
        private DCalcul_Temp_et_W MAJ_Qm_Air_Rejete;

        private DCalcul_Epsilon Calcul_Ind_Epsilon;
        private DCalcul_Epsilon Calcul_Epsilon_Sans_ByPass;

        private DCalcul_Donnees_Echangeur_et_Antigel Calcul_Donnees_Echangeur_et_Antigel;

        private DCalcul_Donnees_Boite_de_Melange Calcul_Donnees_Boite_de_Melange;

        private DCalcul_T_souf_bouches Calcul_T_souf_bouches;

        private delegate void DCalcul_Epsilon();
        private delegate void DCalcul_Donnees_Echangeur_et_Antigel();
        // Heure de début de rafraî... toute l'années meme chose
        // Meme chose pour fin
        // Dans saisonniers on distingue ete et mi-saison.
        protected double m_Hleg_deb_rafnoc;
        protected double m_Hleg_fin_rafnoc;
        protected double m_Theta_sd_dec_rafnoc;
        protected double m_Theta_sd_arr_rafnoc;
        protected double m_Delta_Theta_lim_rafnoc;
        protected double m_Theta_ext_rafnoc;

        private delegate void DCalcul_Donnees_Boite_de_Melange();

        /// <summary>
        /// Last group temperature per Index_Groupe, written at the end of Run and read by the
        /// hysteresis to tell rising from falling temperatures.
        /// </summary>
        protected Dictionary<int, double> m_Temp_Int_Groupe_h_2;

        private int[] m_Ivent;

        double m_b = 1;

        /// <summary>
        /// Conditioned volume flows per terminal Index saved at the end of Run; the hysteresis
        /// starts from them on the next call, and return values keep their negative sign.
        /// </summary>
        protected Dictionary<int, double> m_Qv_souf_cond_prev;
        protected Dictionary<int, double> m_Qv_rep_cond_prev;

        private List<IMoteur_Ventil_Specifique_Repris> m_Ventil_Specifique_Repris_Collection;
        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;



        #region constantes


        /// <summary>
        /// Capacité calorifique massique de l'air.
        /// </summary>
        private const double m_Ca = 1006;

        /// <summary>
        /// Température de référence en °C
        /// </summary>
        private const double m_Theta_ref = 20;

        /// <summary>
        /// Masse volumique et température de l'air
        /// </summary>
        private const double m_Rho_ref = 1.2;

        /// <summary>
        /// Efficacité utile maximale
        /// </summary>
        private const double m_Epsilon_util_max = 0.5;

        /// <summary>
        /// Chute de pression singulière du circuit d’eau du groupe de pompage
        /// </summary>
        private const double m_dP = 80;

        /// <summary>
        /// Chaleur latente de vaporisation de l’eau
        /// </summary>
        private const double m_L = 2.501E6;
        /// <summary>
        /// Part de la puissance électrique des ventilateurs transmise à l'air
        /// </summary>
        private static double m_Pel = 0.8;
        /// <summary>
        /// Capacité calorifique massique de la vapeur d’eau
        /// </summary>
        private static double m_Cpv = 1830;

        /// <summary>
        /// Capacité calorifique massique de l’eau liquide
        /// </summary>
        private static double m_Cpe = 4180;

        /// <summary>
        /// Efficacité du bac de pulvérisation
        /// </summary>
        private const double m_BP = 0.2;

        #endregion

        #region propriétés calculées par la simulation

        double m_Epsilon_ini = 0;
        double m_Epsilon_h = 0, m_Pvent_souf = 0, m_P_ZN = 0, m_T_AN = 0 , m_Rho_AN = 0,
                 m_T_souf1, m_T_souf2, m_T_air_souffle, m_T_ech_min,
                m_T_souf_melange, m_W_souf_mel, m_W_air_souffle = 0.002, m_Delta_W, m_W_sat, m_Qm_air_neuf, m_T_e_ech_min, m_Qm_souf_spec, m_T_aux_AN = 0;
        /// <summary>
        /// Restart flag copied from the first return terminal by Init; for constant-flow and
        /// adiabatic flow choices it is treated like occupancy.
        /// </summary>
        bool m_Irelance;

        private int m_Ind_ByPass = 0;
        double m_Taux_Ch_Fr = 0, m_T_sou_bouches = 0, m_P_sys_Ch_Fr_Max = 0, m_W_souf_Ch_Fr = 0.005,
                    m_Qsys_ch_tot=0, m_Qsys_fr_tot=0;
        bool m_Is_Gen_report_Ch_h_1, m_Is_Gen_report_Fr_h_1;
        double m_T_batt = 0, m_Qsys_lat_fr = 0, m_T_souf_Ch_Fr = 0;

        double m_Pvent_rep=0, m_T_extr1, m_T_extr2, m_T_extr3, m_T_souff_ag=0, m_W_extr=0, m_C_air_repris = 0,
                    m_C_air_neuf = 0, m_C_air_rejete = 0, m_C = 0, m_NUT = 0, m_Qm_rep_spec, m_T_recy, m_W_recy;

        #endregion

        /// <summary>
        /// Flow-weighted mean return temperature. Each return flow is clamped to at most -1e-6, so
        /// the weights are negative and never zero and numerator and denominator share the sign.
        /// Terminals at 20 °C with -1 kg/s and at 24 °C with -3 kg/s give (-20 - 72)/(-4) = 23 °C.
        /// </summary>
        public double T_air_int_moy
        {
            get
            {
                double Temp_mv = 0, m_Qm_repr_tot = 0;
                foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in m_Ventil_Specifique_Repris_Collection)
                {
                    Temp_mv = Temp_mv + aVentil_Repris.Temp_Int*aVentil_Repris.Rho_Int* Math.Min(-Math.Pow(10,-6),aVentil_Repris.Qv_rep_cond);
                    m_Qm_repr_tot = m_Qm_repr_tot + aVentil_Repris.Rho_Int*Math.Min(-Math.Pow(10, -6), aVentil_Repris.Qv_rep_cond);
                }
                return Temp_mv / m_Qm_repr_tot;
            }
        }

        /// <summary>
        /// Only antifreeze preheating is reported as heat; the cooling, humidifier and preheat
        /// figures are fixed at 0.
        /// </summary>
        public double Q_Chaud { get { return m_Conso_ag; } }
        public double Q_Froid { get { return 0; } }
        public double Q_Chaud_Antigel { get { return m_Conso_ag; } }
        public double Q_Chaud_Humidificateur { get { return 0; } }
        public double Q_Chaud_Prechaud { get { return 0; } }

        public double T_melange { get { return m_T_souf_melange; } }
        public double H_vent { get { return 0; } }

        /// <summary>
        /// Nominal and ZN volume flow totals summed in Init, used as the bounds of the adiabatic
        /// part-load curve; return totals are magnitudes.
        /// </summary>
        double m_Qv_souf_cond_nom, m_Qv_souf_cond_ZN, m_Qv_rep_cond_nom, m_Qv_rep_cond_ZN;

        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// First pass; order matters. Adiabatic permission comes first, then supply flows, fresh
        /// air (which needs the supply total), return and rejected flows, and fan powers (needed
        /// for fan heat). Return temperatures, exchanger and antifreeze, the mixing box, rejected
        /// temperature, fan-heated supply, duct-corrected terminal supply and consumption follow.
        /// It closes by saving group temperatures and conditioned flows for the next call's
        /// hysteresis.
        /// </summary>
        public void Run()
        {
            // Calcul prédictif sur Water spécifique

            if (pData.Is_adiab == RT_Oui_Non.Oui)
            { Calcul_Aut_adiab(); }
            Calcul_Debits_Massiques_Souf_Partie_I();


            Calcul_Donnees_AN();


            Calcul_Debits_Massiques_Repris_Partie_I();


            Calcul_Qm_Air_Rejete();


            Calcul_Puissances_Conso_vent_Partie_I();


            Calcul_T_et_W_repris();


            Calcul_Donnees_Echangeur_et_Antigel();


            Calcul_Donnees_Boite_de_Melange();

            Calcul_T_Air_Rejete();

            Calcul_T_Souf2();

            Calcul_T_Air_Souffle();


            Calcul_Conso_Bouches();

            // Supply and return terminals write the same group key; return terminals are written
            // last, so the last return terminal's Temp_Int is what remains.
            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Soufflage in m_Ventil_Specifique_Soufflage_Collection)
                m_Temp_Int_Groupe_h_2[aVentil_Soufflage.Index_Groupe] = aVentil_Soufflage.Temp_Int;

            foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in m_Ventil_Specifique_Repris_Collection)
                m_Temp_Int_Groupe_h_2[aVentil_Repris.Index_Groupe] = aVentil_Repris.Temp_Int;

            // Sauvegarde des Qv_cond de reférence (pour les proches futurs)
            foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in m_Ventil_Specifique_Repris_Collection)
                m_Qv_rep_cond_prev[aVentil_Repris.Index] = aVentil_Repris.Qv_rep_cond;

            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Soufflage in m_Ventil_Specifique_Soufflage_Collection)
                m_Qv_souf_cond_prev[aVentil_Soufflage.Index] = aVentil_Soufflage.Qv_souf_cond;

        }

        /// <summary>
        /// Second pass, run only when no heating demand applies (heating not allowed, or no
        /// carried-over heating and total Qsys_ch of 0 or less) and likewise no cooling demand
        /// (total Qsys_fr of 0 or more). It recomputes the chain with CH flows and CH fan powers,
        /// derives the supply temperature the terminals need and the coil power with
        /// dehumidification, and blends fan consumption by the load ratio. P_ZN is taken from the
        /// terminals' current state before the flows are reset.
        /// </summary>
        public void Calcul_Debits_PartieII()
        {
            Calcul_Qsys_Ch_Fr();

            if (Aut_Ch != 1 || (!m_Is_Gen_report_Ch_h_1 && m_Qsys_ch_tot <= 0))
            {
                if (Aut_Fr != 1 || (!m_Is_Gen_report_Fr_h_1 && m_Qsys_fr_tot >= 0))
                {

                    Calcul_P_ZN();

                    MAJ_Debits_Massiques_Souf_Partie_II();
                    // Rerun because the supply total has changed to CH flows.
                    Calcul_Donnees_AN();
                    MAJ_Debits_Massiques_Repris_Partie_II();

                    MAJ_Qm_Air_Rejete();


                    MAJ_Puissances_Conso_vent_Partie_II();

                    Calcul_T_et_W_repris();

                    Calcul_Donnees_Echangeur_et_Antigel();


                    Calcul_Donnees_Boite_de_Melange();
                    MAJ_T_Air_Rejete();

                    MAJ_T_Souf2_Partie_II();

                    MAJ_T_Air_Souffle_Partie_II();

                    MAJ_Donnees_Chauffage_refroidissement_Partie_II();

                    MAJ_Conso_Bouches_Partie_II();


                }
            }

        }

        /// <summary>
        /// Two dampers reject no air through the unit, so the rejected flow is set to 0.
        /// </summary>
        private void Calcul_Qm_Air_Rejete_2_Volets() { m_Qm_air_extrait = 0; }

        /// <summary>
        /// Fan, exchanger and pump consumption are shared among supply terminals in proportion to
        /// Rho_Souff·Qv_souf over the total specific supply flow; pump consumption is computed
        /// first.
        /// </summary>
        private void Calcul_Conso_Bouches()
        {
            Calcul_Consos_Pompe();


            m_Conso_vent = m_Pvent_rep + m_Pvent_souf + m_Conso_ech;

            foreach(IMoteur_Ventil_Specifique_Souffle aVentil_Soufflage in m_Ventil_Specifique_Soufflage_Collection)
            {
                aVentil_Soufflage.C_vent_Qv = (m_Conso_vent + m_Conso_pompe) * aVentil_Soufflage.Rho_Souff * aVentil_Soufflage.Qv_souf / m_Qm_souf_spec;
            }
        }

        /// <summary>
        /// Sums terminal heating and cooling demands and ORs their carried-over flags; the totals
        /// are reset first so repeated calls do not accumulate.
        /// </summary>
        private void Calcul_Qsys_Ch_Fr()
        {
            m_Qsys_fr_tot = 0;
            m_Qsys_ch_tot = 0;
            m_Is_Gen_report_Ch_h_1 = false;
            m_Is_Gen_report_Fr_h_1 = false;
            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Soufflage in m_Ventil_Specifique_Soufflage_Collection)
            {

                m_Qsys_fr_tot = m_Qsys_fr_tot + aVentil_Soufflage.Qsys_fr;
                m_Qsys_ch_tot = m_Qsys_ch_tot + aVentil_Soufflage.Qsys_ch;

                m_Is_Gen_report_Ch_h_1 = m_Is_Gen_report_Ch_h_1 || aVentil_Soufflage.Is_Gen_report_Ch_h_1;
                m_Is_Gen_report_Fr_h_1 = m_Is_Gen_report_Fr_h_1 || aVentil_Soufflage.Is_Gen_report_Fr_h_1;
            }
        }

        /// <summary>
        /// Sensible power the terminals currently receive relative to their zones: (Ca + Cpv·W)
        /// times mass flow times supply minus indoor temperature, summed. It uses m_W_souf_mel from
        /// the last mixing-box step.
        /// </summary>
        private void Calcul_P_ZN()
        {
            m_P_ZN = 0;
            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Soufflage in m_Ventil_Specifique_Soufflage_Collection)
                m_P_ZN =  m_P_ZN+ (m_Ca + m_Cpv * m_W_souf_mel) * aVentil_Soufflage.Qm * (aVentil_Soufflage.Temp_Souff - aVentil_Soufflage.Temp_Int);
        }
        /// <summary>
        /// Second-pass supply flows use each terminal's CH flow, with the same leak and
        /// specific-flow rules as the first pass.
        /// </summary>
        private void MAJ_Debits_Massiques_Souf_Partie_II()
        {
            double Qm_souf_cond = 0, Qm_souf_spec = 0, Qm_souf_spec_fuit = 0, Qm_souf_cond_BC = 0, Qm_Fuites = 0;
            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Soufflage in m_Ventil_Specifique_Soufflage_Collection)
            {
                // on prend le débit max
                aVentil_Soufflage.Qv_souf_cond = ((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Soufflage).Qv_souf_CH_cond;


                Qm_souf_cond_BC = aVentil_Soufflage.Rho_Souff * aVentil_Soufflage.Qv_souf_cond;
                Qm_Fuites = aVentil_Soufflage.Rho_Souff * (1 - aVentil_Soufflage.Ratfuitevc) * Qm_souf_spec_fuit;

                Qm_souf_cond = Qm_souf_cond + Qm_souf_cond_BC;

                if (Qm_souf_cond_BC < Math.Pow(10, -3))

                    Qm_souf_spec = Qm_souf_spec + Qm_souf_cond_BC;
                else
                    Qm_souf_spec = Qm_souf_spec + (Qm_souf_cond_BC - Qm_Fuites);
                aVentil_Soufflage.Qv_souf = Qm_souf_spec / aVentil_Soufflage.Rho_Souff;

            }

            m_Qm_souf_cond = Qm_souf_cond;
            m_Qm_souf_spec = Qm_souf_spec;


        }

        /// <summary>
        /// Return counterpart using CH flows; the results replace both return totals.
        /// </summary>
        private void MAJ_Debits_Massiques_Rep_3ou4_Volets_Partie_II()
        {
            double Qm_rep_cond_GS = 0, Qm_rep_spec = 0, Qm_rep_spec_fuit = 0, Qm_rep_cond = 0, Qm_Fuites = 0;
            foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in m_Ventil_Specifique_Repris_Collection)
            {
                Qm_rep_cond_GS = aVentil_Repris.Rho_Int * ((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_CH_cond;
                Qm_Fuites = m_Rho_AN * (1 - aVentil_Repris.Ratfuitevc) * Qm_rep_spec_fuit;
                Qm_rep_cond = Qm_rep_cond + Qm_rep_cond_GS;


                // On calcul les débits de soufflage spécifique  (on peut pas additionner des débits passant par les mêmes singuliarités).
                if (Qm_rep_cond_GS > -Math.Pow(10, -3))

                    Qm_rep_spec = Qm_rep_spec + Qm_rep_cond_GS;
                else
                    Qm_rep_spec = Qm_rep_spec + (Qm_rep_cond_GS - Qm_Fuites);
                aVentil_Repris.Qv_rep = Qm_rep_spec / aVentil_Repris.Rho_Int;

            }
            m_Qm_rep_cond = Qm_rep_cond;
            m_Qm_rep_spec = Qm_rep_spec;

        }

        private void MAJ_Puissances_2Volets_Partie_II()
        {
            m_Pvent_souf = pData.Pvent_souf_CH;
        }
        /// <summary>
        /// Pump energy is counted only while adiabatic cooling is allowed. Water flow is mass flow
        /// times humidity gain: supply flow and supply-minus-mixed humidity for direct cooling,
        /// return magnitude and exhaust humidity minus the first supply terminal's W_Int for
        /// indirect cooling. Consumption follows a fixed rational expression in that water flow and
        /// is 0 when the flow is 0.
        /// </summary>
        private void Calcul_Consos_Pompe()
        {

            m_Conso_pompe = 0;

            if (pData.Is_adiab == RT_Oui_Non.Oui && m_Aut_adiab == 1)
            {
                // Calcul du débit d'eau

                double aQm_eau = 0;

                if (pData.Type_adiab == E_Type_Rafraichissement_Adiab.Direct)
                {
                    aQm_eau = m_Qm_souf_cond * (m_W_air_souffle - m_W_souf_mel);
                }
                else if (pData.Type_adiab == E_Type_Rafraichissement_Adiab.Indirect && Math.Abs(m_Qm_rep_cond) > 0.00001)
                {
                    aQm_eau = Math.Abs(m_Qm_rep_cond) * (m_W_extr - m_Ventil_Specifique_Soufflage_Collection[0].W_Int); // on prend un système tout air neuf.
                }

                m_q_eau_pompe = aQm_eau;

                m_Conso_pompe = (((-0.0057) * aQm_eau * aQm_eau - 0.7842 * aQm_eau + 18778) * (aQm_eau / 3600)) / (((-3 * Math.Pow(10, -7)) * aQm_eau * aQm_eau + 0.0004 * aQm_eau + 0.0031));





            }
        }

        private void MAJ_Puissances_3ou4_Volets_Partie_II()
        {
            m_Pvent_rep = pData.Pvent_rep_CH;
            m_Pvent_souf = pData.Pvent_souf_CH;

        }

        private void MAJ_T_Rejetee_3Volets() { m_T_air_extrait = m_T_extr3; }

        /// <summary>
        /// Rejected flow when recirculation is used (fresh ratio below 1). The return is first
        /// capped at fresh minus supply, so it covers at least the recirculated part. With supply 3
        /// and fresh air 1, a return of -2.5 stays and -0.5 is rejected, while a return of -1.5
        /// becomes -2 and nothing is rejected. With all fresh air, the whole return is rejected.
        /// </summary>
        private void MAJ_Qm_Rejetee_3Volets()
        {
            if (m_T_aux_AN < 1)
            {
                m_Qm_rep_cond = Math.Min(m_Qm_rep_cond, m_Qm_air_neuf - m_Qm_souf_cond);
                m_Qm_air_extrait = m_Qm_rep_cond + m_Qm_souf_cond - m_Qm_air_neuf;
            }
            else
                m_Qm_air_extrait = m_Qm_rep_cond;

        }

        /// <summary>
        /// Four dampers: aExcedent_AN_rejete is the recirculated share that the return cannot
        /// absorb, and aBA_devie is the part of the rejected flow not covered by it, taken at
        /// outdoor temperature. The rejected temperature mixes outdoor and exchanger-exhaust
        /// temperatures by those flows. Supply 3, fresh 2, return -2 and rejected -2 give 1 and 1,
        /// so the result is the average of m_T_AN and m_T_extr3.
        /// </summary>
        private void MAJ_T_Rejetee_4Volets()
        {

            double Qm_debprel = 0,
              aExcedent_AN_rejete = 0;
            Qm_debprel = m_Qm_souf_cond - m_Qm_air_neuf;
            aExcedent_AN_rejete = -Math.Min(0, m_Qm_rep_cond + Qm_debprel);
            double aBA_devie = 0;
            aBA_devie = -Math.Min(0, m_Qm_air_extrait + aExcedent_AN_rejete);

            m_T_air_extrait = (aBA_devie * m_T_AN + aExcedent_AN_rejete * m_T_extr3) / Math.Abs(m_Qm_air_extrait);

        }

        private void MAJ_Qm_Rejetee_4Volets() { m_Qm_air_extrait = m_Qm_rep_cond; }

        private void MAJ_T_Souf2_Partie_II() { Calcul_T_Souf2(); }

        /// <summary>
        /// Constant flow keeps the full load ratio and sets the terminal temperature to meet the
        /// demand: indoor mean plus (demand + P_ZN)/((Ca + Cpv·W)·Qm_spec). A demand of 2000 W with
        /// P_ZN 0, W 0.008 and 1 kg/s gives ≈ 1.96 K above the mean. With neither demand nor a
        /// carried flag, the previous m_T_sou_bouches is kept.
        /// </summary>
        private void Calcul_T_souf_bouches_Debit_Constant()
        {
            m_Taux_Ch_Fr = 1;
            if (m_Qm_souf_spec < Math.Pow(10, -5))
                m_T_sou_bouches = T_air_int_moy;
            else if (m_Qsys_ch_tot > 0 || m_Is_Gen_report_Ch_h_1)
                m_T_sou_bouches = T_air_int_moy + (m_Qsys_ch_tot + m_P_ZN) / ((m_Ca + m_Cpv * m_W_souf_mel) * m_Qm_souf_spec);
            else if (m_Qsys_fr_tot < 0 || m_Is_Gen_report_Fr_h_1)
                m_T_sou_bouches = T_air_int_moy + (m_Qsys_fr_tot + m_P_ZN) / ((m_Ca + m_Cpv * m_W_souf_mel) * m_Qm_souf_spec);
        }

        /// <summary>
        /// Variable flow caps the terminal temperature at the nominal hot or cold value, and the
        /// load ratio is demand over the power available at that temperature after P_ZN, capped at
        /// 1; only at ratio 1 is the temperature reset to meet the demand. For cooling the cap is
        /// the lower of the duct-corrected m_T_souf2 mix and T_sou_nom_froid. Zero available power
        /// or a carried-over flag forces ratio 1.
        /// </summary>
        private void Calcul_T_souf_bouches_Debit_Variable()
        {
            if (m_Qsys_ch_tot > 0 || m_Is_Gen_report_Ch_h_1)
            {
                m_T_sou_bouches = pData.T_sou_nom_chaud;
                m_P_sys_Ch_Fr_Max = Math.Max(0, (m_Ca + m_Cpv * m_W_souf_mel) * m_Qm_souf_spec * (m_T_sou_bouches - T_air_int_moy) - m_P_ZN);

                if (m_P_sys_Ch_Fr_Max == 0 || m_Is_Gen_report_Ch_h_1) m_Taux_Ch_Fr = 1;
                else m_Taux_Ch_Fr = Math.Min(1, m_Qsys_ch_tot / m_P_sys_Ch_Fr_Max);

                if (m_Taux_Ch_Fr == 1)
                {
                    if (m_Qm_souf_spec < Math.Pow(10, -4)) m_T_sou_bouches = T_air_int_moy;
                    else m_T_sou_bouches = T_air_int_moy + (m_Qsys_ch_tot + m_P_ZN) / ((m_Ca + m_Cpv * m_W_souf_mel) * m_Qm_souf_spec);
                }
            }
            else if (m_Qsys_fr_tot < 0 || m_Is_Gen_report_Fr_h_1)
            {
                double T_souf_ponderee = 0;
                foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Soufflage in m_Ventil_Specifique_Soufflage_Collection)
                {
                    double R = (1 - aVentil_Soufflage.Ratfuitevc) * aVentil_Soufflage.A_cond_souf;
                    R = R / (aVentil_Soufflage.R_souf + 0.02);
                    double Theta_ext_eq = (1 - m_b) * aVentil_Soufflage.Temp_Int + m_b * Theta_ext.Valeur;
                    // Reads m_T_souf2, which MAJ_T_Souf2_Partie_II refreshes just before this is
                    // called.
                    T_souf_ponderee += aVentil_Soufflage.Qv_souf_cond * aVentil_Soufflage.Rho_Souff / m_Qm_souf_cond * (m_T_souf2 - (m_T_souf2 - Theta_ext_eq) * (1 - Math.Exp(-R / (m_Ca * m_Qm_souf_cond))));
                }

                m_T_sou_bouches = Math.Min(T_souf_ponderee, pData.T_sou_nom_froid);
                m_P_sys_Ch_Fr_Max = Math.Min(0, (m_Ca + m_Cpv * m_W_souf_mel) * m_Qm_souf_spec * (m_T_sou_bouches - T_air_int_moy) - m_P_ZN);

                if (m_P_sys_Ch_Fr_Max == 0 || m_Is_Gen_report_Fr_h_1) m_Taux_Ch_Fr = 1;
                else m_Taux_Ch_Fr = Math.Min(1, m_Qsys_fr_tot / m_P_sys_Ch_Fr_Max);

                if (m_Taux_Ch_Fr == 1)
                {
                    if (m_Qm_souf_spec < Math.Pow(10, -3)) m_T_sou_bouches = T_air_int_moy;
                    else m_T_sou_bouches = T_air_int_moy + (m_Qsys_fr_tot + m_P_ZN) / ((m_Ca + m_Cpv * m_W_souf_mel) * m_Qm_souf_spec);
                }
            }
        }

        /// <summary>
        /// Inverts the duct loss. A duct delivers T_out·e + Teq·(1-e) with e = exp(-R/(Ca·Qm)), so
        /// the unit outlet needed for m_T_sou_bouches is (T_bouches - Teq·(1-e))/e, averaged by
        /// terminal mass flow. With zero loss (A_cond 0), e is 1 and the outlet equals the terminal
        /// temperature.
        /// </summary>
        private void MAJ_T_Air_Souffle_Partie_II()
        {
            Calcul_T_souf_bouches();

            double Qm_BC = 0, T_souf_ponderee = 0;
            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Soufflage in m_Ventil_Specifique_Soufflage_Collection)
            {
                double R = (1 - aVentil_Soufflage.Ratfuitevc) * aVentil_Soufflage.A_cond_souf;
                R = R / (aVentil_Soufflage.R_souf + 0.02);
                double Theta_ext_eq = (1 - m_b) * aVentil_Soufflage.Temp_Int + m_b * Theta_ext.Valeur;
                Qm_BC = aVentil_Soufflage.Rho_Souff * aVentil_Soufflage.Qv_souf_cond;
                T_souf_ponderee += Qm_BC * (m_T_sou_bouches - Theta_ext_eq * (1 - Math.Exp(-R / (m_Ca * Qm_BC)))) / Math.Exp(-R / (m_Ca * Qm_BC));
            }
            m_T_air_souffle = T_souf_ponderee / m_Qm_souf_cond;
        }

        /// <summary>
        /// Coil power is the load ratio times (Ca + Cpv·W)·supply flow times the lift from
        /// fan-heated mixed air to the supply temperature, kept non-negative for heating and
        /// non-positive for cooling. For cooling, the coil temperature (at least 9) gives a
        /// saturation humidity, and 0.8 of any excess of mixed humidity over it is removed with its
        /// latent power added. Powers are split among terminals by conditioned mass-flow share.
        /// </summary>
        private void MAJ_Donnees_Chauffage_refroidissement_Partie_II()
        {
            double Qm_BC = 0;
            m_T_souf_Ch_Fr = m_T_air_souffle;

            if (m_Qsys_ch_tot > 0)
            {
                m_Qsys_ch_tot = m_Taux_Ch_Fr * (m_Ca + m_Cpv * m_W_souf_mel) * m_Qm_souf_cond * (m_T_souf_Ch_Fr - m_T_souf2);
                m_Qsys_ch_tot = Math.Max(0, m_Qsys_ch_tot);
                m_W_souf_Ch_Fr = m_W_souf_mel;
            }
            else if (m_Qsys_fr_tot < 0)
            {
                m_Qsys_fr_tot = m_Taux_Ch_Fr * (m_Ca + m_Cpv * m_W_souf_mel) * m_Qm_souf_cond * (m_T_souf_Ch_Fr - m_T_souf2);
                m_Qsys_fr_tot = Math.Min(0, m_Qsys_fr_tot);

                if (m_Qsys_fr_tot < 0)
                {
                    // Déshumidification sur la batterie froide
                    m_T_batt = Math.Max(9, m_T_souf2 + (m_T_souf_Ch_Fr - m_T_souf2) / 0.8);
                    // Coil temperature above: 26 °C fan-heated mix and a 16 °C supply give 26 -
                    // 10/0.8 = 13.5 °C. When mixed humidity is already below saturation at that
                    // temperature, m_Delta_W is 0 and no latent load is added.
                    m_W_sat = 0.001 * Math.Exp(18.8161 - 4110.34 / (m_T_batt + 235));
                    m_Delta_W = Math.Min(m_W_sat - m_W_souf_mel, 0) * 0.8;
                    m_W_souf_Ch_Fr = m_W_souf_mel + m_Delta_W;
                    m_Qsys_lat_fr = m_Taux_Ch_Fr * m_Qm_souf_cond * m_L * m_Delta_W;
                    m_Qsys_fr_tot = m_Qsys_fr_tot + m_Qsys_lat_fr;
                }
                else
                    m_W_souf_Ch_Fr = m_W_souf_mel;
            }
            else
                m_W_souf_Ch_Fr = m_W_souf_mel;

            m_W_air_souffle = m_W_souf_Ch_Fr;

            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Soufflage in m_Ventil_Specifique_Soufflage_Collection)
            {
                aVentil_Soufflage.Temp_Souff = m_T_souf2;
                aVentil_Soufflage.W_Souff = m_W_air_souffle;
                aVentil_Soufflage.Calcul_Massique_Specifique();

                Qm_BC = aVentil_Soufflage.Rho_Souff * aVentil_Soufflage.Qv_souf_cond;
                aVentil_Soufflage.Qsys_ch = m_Qsys_ch_tot * Qm_BC / m_Qm_souf_cond;
                aVentil_Soufflage.Qsys_fr = m_Qsys_fr_tot * Qm_BC / m_Qm_souf_cond;
            }
        }

        /// <summary>
        /// Blends the CH-flow fan power with the first-pass consumption by load ratio. Ratio 0.4
        /// with new fans at 3 kW and 2 kW before gives 0.4·3 + 0.6·2 = 2.4 kW, plus exchanger
        /// consumption. Pump energy is recomputed before the per-terminal split.
        /// </summary>
        private void MAJ_Conso_Bouches_Partie_II()
        {
            m_Conso_vent = m_Taux_Ch_Fr * (m_Pvent_rep + m_Pvent_souf) + (1 - m_Taux_Ch_Fr) * m_Conso_vent + m_Conso_ech;

            Calcul_Consos_Pompe();

            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Soufflage in m_Ventil_Specifique_Soufflage_Collection)
            {
                aVentil_Soufflage.C_vent_Qv = (m_Conso_vent + m_Conso_pompe) * aVentil_Soufflage.Rho_Souff * aVentil_Soufflage.Qv_souf / m_Qm_souf_spec;
            }
        }


        /// <summary>
        /// First-pass copy of the rule in MAJ_Qm_Rejetee_3Volets; it can also lower m_Qm_rep_cond
        /// before fan powers and return temperatures read it.
        /// </summary>
        private void Calcul_Qm_Air_Rejete_3ou4_Volets()
        {
            if (m_T_aux_AN < 1)
            {
                m_Qm_rep_cond = Math.Min(m_Qm_rep_cond, m_Qm_air_neuf - m_Qm_souf_cond);
                m_Qm_air_extrait = m_Qm_rep_cond + m_Qm_souf_cond - m_Qm_air_neuf;
            }
            else
                m_Qm_air_extrait = m_Qm_rep_cond;
        }

        /// <summary>
        /// Adds supply fan heat m_Pel·Pvent_souf/(Ca·Qm); below 1e-4 kg/s the mixed temperature is
        /// used unchanged.
        /// </summary>
        private void Calcul_T_Souf2() {
            if (m_Qm_souf_cond<Math.Pow(10,-4)) m_T_souf2 = m_T_souf_melange;
            else m_T_souf2 = m_T_souf_melange + m_Pel * m_Pvent_souf / (m_Ca * m_Qm_souf_cond);
        }

        /// <summary>
        /// Direct adiabatic cooling applies only when the first supply terminal's indoor humidity
        /// is below 0.7 times saturation at the return mean; the supply then gains CalculDeltaHum's
        /// humidity and loses 2500 times it in temperature. Each supply terminal then gets the
        /// duct-corrected temperature, the unit humidity and a density from its new temperature,
        /// after which every terminal recomputes its specific mass flows.
        /// </summary>
        private void Calcul_T_Air_Souffle()
        {

            // Pour pouvoir alléger on fait comme ca (on doit quand meme passer par le souffle avant l'air rejeté)
            double m_Delta_hum = 0;
            double W_int_vent = 0;
            double tmp_calc;

            if (pData.Is_adiab == RT_Oui_Non.Oui && m_Aut_adiab == 1
                && pData.Type_adiab == E_Type_Rafraichissement_Adiab.Direct
                && Math.Abs(m_Qm_souf_spec) > 0.00001)
            {
                // Saturation à Tint
                tmp_calc = 0.001 * Math.Exp(18.8161 - 4110.34 / (T_air_int_moy + 235));

                W_int_vent = m_Ventil_Specifique_Soufflage_Collection[0].W_Int;

                if (W_int_vent < 0.7 * tmp_calc)
                {
                    m_Delta_hum = CalculDeltaHum(m_T_souf2, m_W_souf_mel);
                    m_T_air_souffle = -2500 * m_Delta_hum + m_T_souf2;
                    m_W_air_souffle = m_Delta_hum + m_W_souf_mel;
                }
                else
                {
                    m_T_air_souffle = m_T_souf2;
                    m_W_air_souffle = m_W_souf_mel;
                    m_Delta_hum = 0;
                }
            }
            else
            {
                m_T_air_souffle = m_T_souf2;
                m_W_air_souffle = m_W_souf_mel;
            }
            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Soufflage in m_Ventil_Specifique_Soufflage_Collection)
            {
                double R = (1 - aVentil_Soufflage.Ratfuitevc) * aVentil_Soufflage.A_cond_souf;
                double Resistance_Suppl = 0.02;
                double Theta_ext_eq;

                Theta_ext_eq = (1 - m_b) * aVentil_Soufflage.Temp_Int + m_b * Theta_ext.Valeur;
                // Duct loss toward the equivalent surrounding temperature using the terminal's own
                // mass flow; MAJ_T_Air_Souffle_Partie_II inverts this same formula.
                aVentil_Soufflage.Temp_Souff = m_T_air_souffle - (m_T_air_souffle - Theta_ext_eq) * (1 - Math.Exp(-(R / (Resistance_Suppl + aVentil_Soufflage.R_souf)) / (m_Ca * aVentil_Soufflage.Rho_Souff * aVentil_Soufflage.Qv_souf_cond)));
                aVentil_Soufflage.W_Souff = m_W_air_souffle;
                aVentil_Soufflage.Rho_Souff = 351.6 / (273 + aVentil_Soufflage.Temp_Souff);
                // Le debit est donné sur le soufflage par la sortie de dav, donc il faut repasser au massique

                aVentil_Soufflage.Calcul_Massique_Specifique();


            }
            foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in m_Ventil_Specifique_Repris_Collection)
                aVentil_Repris.Calcul_Massique_Specifique();

        }

        /// <summary>
        /// Humidity gain for adiabatic cooling at (T, W): W plus N_nom times DeltaWadiab gives a
        /// bound, and saturation scaled by N_nom is raised to at least that bound. If the raised
        /// value is still below m_W_souf_mel, the gain is 0; otherwise it is N_nom·DeltaWadiab(T,
        /// W).
        /// </summary>
        private double CalculDeltaHum(double T, double W)
        {

            // On vérifie si l'on est pas en EPV
            double W_Sat = 0.001 * Math.Exp(18.8161 - 4110.34 / (T + 235));
           
            double DeltaWMaxUAT = W + pData.N_nom* COMETH.Extensions.Outils.CommonFunctions.DeltaWadiab(T, W);
            double W_sat_plus_tard=W_Sat * pData.N_nom;
            double DeltaW;
            
            if (W_sat_plus_tard < DeltaWMaxUAT) { W_sat_plus_tard = DeltaWMaxUAT; }

            // Si on prend une frugalité adiab très performante, et qu'on est en power.. ca pose probleme !
            if (W_sat_plus_tard < m_W_souf_mel) { DeltaWMaxUAT = W; }


            DeltaW  = DeltaWMaxUAT - W;

            return DeltaW;
        }

        /// <summary>
        /// Two dampers have no rejected-air stream, and T_Extrait reports -99.
        /// </summary>
        private void Calcul_T_Air_Rejete_2_Volets()
        {
            m_T_air_extrait = -99;
        }
        private void Calcul_T_Air_Rejete_3ou4_Volets()
        {
            m_T_air_extrait = m_T_extr3;
        }

        private void Calcul_Puissances_Conso_vent_2Volets()
        {

            Calcul_Puissances_Souf();
            m_Pvent_rep = 0;
            m_Conso_vent = m_Pvent_rep + m_Pvent_souf;

        }


        /// <summary>
        /// Step preparation. It reads the restart flag from the first return terminal and runs the
        /// night-cooling logic so Run sees the current indicator. It then lets every terminal
        /// recompute volume and specific flows while summing nominal and ZN totals; return totals
        /// use magnitudes and supply totals are summed as given.
        /// </summary>
        public void Init()
        {

            m_Irelance = m_Ventil_Specifique_Repris_Collection[0].Irelance;

            Calcul_Rafnoc();

            m_Qv_rep_cond_nom = 0;
            m_Qv_souf_cond_nom = 0;
            m_Qv_rep_cond_ZN = 0;
            m_Qv_souf_cond_ZN = 0;
            // Calcul des débits conditionné en ZN et Max de soufflage et de reprise

            foreach (IMoteur_Ventil_Specifique_Repris aVentil_Repris in m_Ventil_Specifique_Repris_Collection)
            {

                aVentil_Repris.Calcul_Debits_Volumiques();
                aVentil_Repris.Calcul_Massique_Specifique();
                m_Qv_rep_cond_nom = m_Qv_rep_cond_nom + Math.Abs(aVentil_Repris.Qv_rep_max);
                m_Qv_rep_cond_ZN = m_Qv_rep_cond_ZN + Math.Abs(((IMoteur_Ventil_Specifique_Repris_DAV)aVentil_Repris).Qv_rep_ZN_cond);
            }
            foreach (IMoteur_Ventil_Specifique_Souffle aVentil_Soufflage in m_Ventil_Specifique_Soufflage_Collection)
            {
                aVentil_Soufflage.Calcul_Debits_Volumiques();
                aVentil_Soufflage.Calcul_Massique_Specifique();

                m_Qv_souf_cond_nom = m_Qv_souf_cond_nom + aVentil_Soufflage.Qv_souf_max;
                m_Qv_souf_cond_ZN = m_Qv_souf_cond_ZN + ((IMoteur_Ventil_Specifique_Souffle_DAV)aVentil_Soufflage).Qv_souf_ZN_cond;
            }
        }

        /// <summary>
        /// All validation and delegate binding happen in Convert_Data, which must run before Init
        /// and Run.
        /// </summary>
        public void Initialise()
        {
            Convert_Data();
        }

        public void Termine(object sender, EventArgs e) { }
    }
}
