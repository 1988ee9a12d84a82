/*
 * Converts RT input objects into COMETH data objects for three cases: lighting for a zone, season
 * settings for a group, and a local fan-coil emitter. The lighting conversion works on a new
 * RT_Data_Eclairage built from the input. It overwrites fields with defaults chosen by calculation
 * mode and by typology and room kind, then adjusts total power, applies any sensitivity-study
 * change and copies the values out. It also asks the typology for C1 and the C2 curve points. The
 * season conversion fills fixed day markers and thresholds, and the fan conversion checks one
 * speed option and rescales the recirculation flows.
 */
using System;
using System.Linq;
using RT2012.Typologie;
using RT2012.Entree.Ecl;
using RT2012.Entree.Emi;
using RT2012.Extensions;
using RT2012.Entree.Bat;
using RT2012.Extensions.Enums;
using COMETH;

namespace RT2012.Prepro_RT
{
    internal partial class Prepro_RT_Service : COMETH.COMETH_Objet
    {
        /// <summary>
        /// Builds the lighting result. It throws NotSupportedException for any mode outside the two
        /// groups tested below. In the second group it throws InputDataException when an office
        /// room has Pecl_tot below 10 and a non-positive Eff_ecl_immo_projet.
        /// </summary>
        internal COMETH_Data_Eclairage Convert_Data_Eclairage(RT_Data_Zone aData_Zone, RT_Data_Eclairage aRT_Ecl, Typologie_Base aTypologie, double aAgr, E_Mode_de_calcul aMode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Eclairage aRes = new COMETH_Data_Eclairage();
            // Defaults are written to this working copy, while the room-kind tests and the final
            // management check read aRT_Ecl. The choice of branch therefore always depends on the
            // caller's values.
            RT_Data_Eclairage aECL = new RT_Data_Eclairage(aRT_Ecl);

            aRes.Index = aRT_Ecl.Index;

            //valeurs par défaut
            if (aMode == E_Mode_de_calcul.CalculB || aMode == E_Mode_de_calcul.CalculE_Ete || aMode == E_Mode_de_calcul.CalculE_CE1 || aMode == E_Mode_de_calcul.CalculD)
            {
                // Only the residential branch also sets Fr_Grad_Ecl, Ratio_ecl_nat and Rat_local.
                // Other branches keep whatever the working copy was built with.
                if (aTypologie is Typologie_Residentiel)
                {
                    aECL.Fr_Grad_Ecl = E_Fr_Grad_ecl.Gestion_non_fractionnee;
                    aECL.Pecl_aux = 0;
                    aECL.Pecl_tot = 1.4;
                    aECL.Ratio_ecl_nat = 1;
                    aECL.Gest_Ecl = E_Gest_Ecl.Marche_manuelle_arret_automatique;
                    aECL.Grad_Ecl = E_Grad_Ecl.Allumage_extinction_par_detection_seuil;
                    aECL.Rat_local = 1;
                }
                else if ((aTypologie is Typologie_Secondaire_Nuit && aRT_Ecl.Locaux_Secondaire_Nuit == E_Locaux_Secondaire_Nuit.Circulation) ||
                    (aTypologie is Typologie_CiteU && aRT_Ecl.Locaux_Hebergement_Residence_Etudiante == E_Locaux_Hebergement_Residence_Etudiante.Chambre) ||
                    (aTypologie is Typologie_Foyer_JT && aRT_Ecl.Locaux_Hebergement_Occ_Continue == E_Locaux_Hebergement_Occ_Continue.Chambre) ||
                    (aTypologie is Typologie_Etablissement_Sanitaire_Avec_Hebergement && aRT_Ecl.Locaux_Etablissement_Sanitaire_Avec_Hebergement == E_Locaux_Etablissement_Sanitaire_Avec_Hebergement.Chambre))
                {
                    aECL.Pecl_tot = 4.0;
                    aECL.Pecl_aux = 0;
                    aECL.Gest_Ecl = E_Gest_Ecl.Marche_manuelle_arret_automatique;
                    aECL.Grad_Ecl = E_Grad_Ecl.Pas_gestion_pas_interrupteur_manuel;
                }
                else if ((aTypologie is Typologie_Hotel_1s_Nuit && aRT_Ecl.Locaux_Hotel_1etoile_Nuit == E_Locaux_Hotel_1etoile_Nuit.Chambre) ||
                    (aTypologie is Typologie_Hotel_2s_Nuit && aRT_Ecl.Locaux_Hotel_2etoile_Nuit == E_Locaux_Hotel_2etoile_Nuit.Chambre) ||
                    (aTypologie is Typologie_Hotel_3s_Nuit && aRT_Ecl.Locaux_Hotel_3etoile_Nuit == E_Locaux_Hotel_3etoile_Nuit.Chambre) ||
                    (aTypologie is Typologie_Hotel_4s_Nuit && aRT_Ecl.Locaux_Hotel_4etoile_Nuit == E_Locaux_Hotel_4etoile_Nuit.Chambre))
                {
                    aECL.Pecl_tot = 4.65;
                    aECL.Pecl_aux = 0.0;
                    aECL.Gest_Ecl = E_Gest_Ecl.Marche_manuelle_arret_automatique;
                    aECL.Grad_Ecl = E_Grad_Ecl.Pas_gestion_pas_interrupteur_manuel;
                }
                else
                {
                    double aKg = 2;
                    aECL.Gest_Ecl = E_Gest_Ecl.Marche_manuelle_arret_automatique;
                    aECL.Grad_Ecl = E_Grad_Ecl.Pas_gestion_pas_interrupteur_manuel;
                    // Total power scales with the typology's reference value. For example, if
                    // getEiref returned 300, Pecl_tot would be 2 * 300 / 100 = 6.
                    aECL.Pecl_tot = aKg * aTypologie.getEiref(aECL) / 100;
                }

                // Every non-residential branch above sets Marche_manuelle_arret_automatique with
                // Pas_gestion_pas_interrupteur_manuel, so this test holds for them. The
                // residential branch already set 0, so Pecl_aux always ends at 0 in this mode
                // group.
                if ((aECL.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_marche_arret || aECL.Gest_Ecl == E_Gest_Ecl.Marche_manuelle_arret_automatique || aECL.Gest_Ecl == E_Gest_Ecl.Marche_et_arret_automatiques)
                    && (aECL.Grad_Ecl == E_Grad_Ecl.Pas_gestion_pas_interrupteur_manuel || aECL.Grad_Ecl == E_Grad_Ecl.Pas_gestion_pas_interrupteur_manuel))
                    aECL.Pecl_aux = 0;
            }
            else if (aMode == E_Mode_de_calcul.CalculC || aMode == E_Mode_de_calcul.CalculE_Hiver || aMode == E_Mode_de_calcul.CalculD_CE1)
            {
                double[] aSurfs = { 20.0, 70.0, 80.0, 90.0, 110.0 };

                // Unlike the first group, the office and shopping-centre branches keep the input's
                // management settings. Typologies that match no branch keep every field from the
                // input.
                if (aTypologie is Typologie_Residentiel)
                {
                    aECL.Fr_Grad_Ecl = E_Fr_Grad_ecl.Gestion_non_fractionnee;
                    aECL.Pecl_aux = 0;
                    aECL.Pecl_tot = 1.4;
                    aECL.Ratio_ecl_nat = 1;
                    aECL.Gest_Ecl = E_Gest_Ecl.Marche_manuelle_arret_automatique;
                    aECL.Grad_Ecl = E_Grad_Ecl.Allumage_extinction_par_detection_seuil;
                    aECL.Rat_local = 1;
                }
                else if ((aTypologie is Typologie_Secondaire_Nuit && aRT_Ecl.Locaux_Secondaire_Nuit == E_Locaux_Secondaire_Nuit.Circulation) ||
                    (aTypologie is Typologie_CiteU && aRT_Ecl.Locaux_Hebergement_Residence_Etudiante == E_Locaux_Hebergement_Residence_Etudiante.Chambre) ||
                    (aTypologie is Typologie_Foyer_JT && aRT_Ecl.Locaux_Hebergement_Occ_Continue == E_Locaux_Hebergement_Occ_Continue.Chambre) ||
                    (aTypologie is Typologie_Etablissement_Sanitaire_Avec_Hebergement && aRT_Ecl.Locaux_Etablissement_Sanitaire_Avec_Hebergement == E_Locaux_Etablissement_Sanitaire_Avec_Hebergement.Chambre))
                {
                    aECL.Pecl_tot = 4.0;
                    aECL.Pecl_aux = 0;
                    aECL.Gest_Ecl = E_Gest_Ecl.Marche_manuelle_arret_automatique;
                    aECL.Grad_Ecl = E_Grad_Ecl.Pas_gestion_pas_interrupteur_manuel;
                }
                else if ((aTypologie is Typologie_Hotel_1s_Nuit && aRT_Ecl.Locaux_Hotel_1etoile_Nuit == E_Locaux_Hotel_1etoile_Nuit.Chambre) ||
                    (aTypologie is Typologie_Hotel_2s_Nuit && aRT_Ecl.Locaux_Hotel_2etoile_Nuit == E_Locaux_Hotel_2etoile_Nuit.Chambre) ||
                    (aTypologie is Typologie_Hotel_3s_Nuit && aRT_Ecl.Locaux_Hotel_3etoile_Nuit == E_Locaux_Hotel_3etoile_Nuit.Chambre) ||
                    (aTypologie is Typologie_Hotel_4s_Nuit && aRT_Ecl.Locaux_Hotel_4etoile_Nuit == E_Locaux_Hotel_4etoile_Nuit.Chambre))
                {
                    aECL.Pecl_tot = 4.65;
                    aECL.Pecl_aux = 0.0;
                    aECL.Gest_Ecl = E_Gest_Ecl.Marche_manuelle_arret_automatique;
                    aECL.Grad_Ecl = E_Grad_Ecl.Pas_gestion_pas_interrupteur_manuel;
                }
                else if (aTypologie is Typologie_Immeuble_bureaux && aRT_Ecl.Locaux_Bureau == E_Locaux_Bureau.Bureau)
                {
                    //pour les bureaux c'est calculé en ch3.7.4.2 sinon pas de correction à prévoir (ch3.7.2b)
                    double aPeclback = aRT_Ecl.Pecl_tot;

                    // The correction applies only below 10. For example, Pecl_tot 8 with
                    // Eff_ecl_immo_projet 80 gives 100 * 8 / 80 = 10. If Eiproj is 15, the delta
                    // is (15 - 10) / 100 = 0.05 and Pecl_tot becomes 8.05. At 10 or above, the
                    // input value is kept.
                    if (aPeclback < 10)
                    {
                        // This guard protects the division on the next line from zero or a
                        // negative divisor.
                        if (aRT_Ecl.Eff_ecl_immo_projet <= 0.0)
                            throw new InputDataException("La valeur de Eff_ecl_immo_projet doit être strictement supérieure à 0", aRT_Ecl, "Eff_ecl_immo_projet");
                        double aEi_tot_tert = 100 * aPeclback / aRT_Ecl.Eff_ecl_immo_projet;
                        double aDelta_e_i_tert = 0;

                        if (aEi_tot_tert < aRT_Ecl.Eiproj)
                            aDelta_e_i_tert = (aRT_Ecl.Eiproj - aEi_tot_tert) / 100;
                        else
                            aDelta_e_i_tert = 0;

                        aECL.Pecl_tot = aDelta_e_i_tert + aPeclback;
                    }
                    else
                        aECL.Pecl_tot = aPeclback;
                }
                else if (aTypologie is Typologie_Centre_Commerciel_Magasin_ZI)
                {
                    //les commerces
                    if (aRT_Ecl.Locaux_Commerce_Magazin_ZI == E_Locaux_Commerce_Magazin_ZI.Petit_Magasin)
                        aECL.Pecl_tot = 50;
                    else if (aRT_Ecl.Locaux_Commerce_Magazin_ZI == E_Locaux_Commerce_Magazin_ZI.Aire_De_Vente)
                    {
                        double aSref = 20;
                        double aIref = 80;

                        // With Eff_immo_projet cast to 1, aSurfs[1] = 70 gives 20 * 80 / 70 ≈
                        // 22.86.
                        double aFBon = aSref * aIref / aSurfs[(int)aRT_Ecl.Eff_immo_projet];

                        double e_imm = aRT_Ecl.Pecl_tot;
                        // The increase is clamped at zero, so power is never lowered. With e_imm
                        // 10 and aFBon ≈ 22.86, DeltaEi ≈ 50 * (1 - 0.4375) ≈ 28.1, giving ≈ 38.1.
                        // With e_imm at or above aFBon, nothing is added. Shop room kinds other
                        // than the two tested keep the input value.
                        double DeltaEi = Math.Max(0, 50 * (1 - e_imm / aFBon));

                        aECL.Pecl_tot = e_imm + DeltaEi;
                    }
                }

                aECL.Pecl_tot = aECL.Pecl_tot;
            }
            else
                throw new NotSupportedException("Le mode de calcul " + aMode.ToString() + " n'est pas supporté");

            // This test reads the input's own Gest_Ecl and Grad_Ecl, not the defaulted copy. In
            // either mode group it zeroes Pecl_aux whenever the caller's combination qualifies,
            // whatever defaults were applied above.
            if ((aRT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_marche_arret || aRT_Ecl.Gest_Ecl == E_Gest_Ecl.Marche_manuelle_arret_automatique || aRT_Ecl.Gest_Ecl == E_Gest_Ecl.Marche_et_arret_automatiques)
                    && (aRT_Ecl.Grad_Ecl == E_Grad_Ecl.Pas_gestion_pas_interrupteur_manuel || aRT_Ecl.Grad_Ecl == E_Grad_Ecl.Pas_gestion_pas_interrupteur_manuel))
                    aECL.Pecl_aux = 0;

            aECL.Ratio_ecl_nat = aECL.Ratio_ecl_nat;

            //propriétés communes
            aRes.Pecl_aux = aECL.Pecl_aux;
            // These come from the working copy, so for residential zones they are the defaults of
            // 1 set above.
            aRes.Ratio_ecl_nat = aECL.Ratio_ecl_nat;
            aRes.Crec_ecl_conv = 0.5;
            aRes.Crec_ecl_rad = 0.5;
            aRes.Crec_ecl_non_emis = 0.0;
            // With the residential Rat_local of 1, Alocal equals aAgr. Otherwise it is the input
            // ratio times aAgr.
            aRes.Alocal = aECL.Rat_local * aAgr;
            aRes.Nb_Gest_Ecl = aECL.Fr_Grad_Ecl;
            aRes.Ind_Eclairage = Convert_Double(aTypologie.IndEclairageZone);

            // Only Pecl_tot is changed by the sensitivity study, after the other result fields are
            // copied. For example, 6 becomes 4.8 under the 20% cut, 6.4 with +0.4, or 5.6 with
            // -0.4. Other study types leave it as is.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Eclairage_Locaux || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Puiss_Eclair_Locaux)
                aECL.Pecl_tot *= 0.80;
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Puiss_Ecl_plus_04)
                aECL.Pecl_tot += 0.4;
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Puiss_Ecl_moins_04)
                aECL.Pecl_tot -= 0.4;
            aRes.Pecl_tot = aECL.Pecl_tot;

            // Both calls receive the working copy after all defaults and the sensitivity change.
            // C1 and the C2 points therefore reflect the final power, not the input.
            aRes.C1 = aTypologie.getC1(aECL);
            aRes.Points_Courbe_C2 = aTypologie.getPointsForC2(aECL);

            aECL = null;
            return aRes;
        }

        /// <summary>
        /// Returns the Algo2012 subtype through the base type. Apart from cat_amb and Nb_occ_ref,
        /// which come from the typology, every value is a constant.
        /// </summary>
        internal COMETH_Data_Saison Convert_Data_Saison(RT_Data_Groupe aRT_Data_Groupe, Typologie_Base aTypologie, Entree.Eex.E_Classe_Altitude aAltitude)
        {
            COMETH_Data_Saison_Groupe_Algo2012 aRes = new COMETH_Data_Saison_Groupe_Algo2012();

            // Four day markers are set for the _ch settings and four for the _fr settings. The
            // values are fixed and do not vary with group or altitude.
            aRes.jour_fin_vrai_ch = 56;
            aRes.jour_debut_faux_ch = 182;
            aRes.jour_fin_faux_ch = 252;
            aRes.jour_debut_vrai_ch = 0;

            aRes.jour_fin_vrai_fr = 245;
            aRes.jour_debut_faux_fr = 365;
            aRes.jour_fin_faux_fr = 8;
            aRes.jour_debut_vrai_fr = 182;

            // These five usages get ambient category 3, and every other usage gets 1.
            if (aTypologie.Usage == RT_Usage.Maison_individuelle || aTypologie.Usage == RT_Usage.Residentiel_collectif || aTypologie.Usage == RT_Usage.Ecole_Primaire || aTypologie.Usage == RT_Usage.Centre_commercial_Magasin_ZI || aTypologie.Usage == RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7)
                aRes.cat_amb = 3;
            else
                aRes.cat_amb = 1;

            // The start thresholds match for both seasons, as do the end thresholds.
            aRes.seuil_debut_ch = 40.0;
            aRes.seuil_debut_fr = 40.0;
            aRes.seuil_fin_ch = 2;
            aRes.seuil_fin_fr = 2;

            aRes.Seuil_nb_redemarrage = 1;

            aRes.Nb_occ_ref = aTypologie.Nb_occ_ref;
            return aRes;
        }

        /// <summary>
        /// Rejects one invalid speed combination before building the result. It then copies the
        /// four speed powers and converts the three recirculation flows.
        /// </summary>
        COMETH_Data_Ventilateur_Local Convert_Data_Ventilateur_Local(RT_Data_Emetteur aRT_Data_Emetteur)
        {
            double aTheta_eau_fr = 0;
            double aDiv = 3600;

            COMETH_Data_Ventilateur_Local aRes = new COMETH_Data_Ventilateur_Local();
            aRes.Gest_vcv = (int)aRT_Data_Emetteur.Gest_vcv;

            // Automatic regulation that fully stops the fans cannot be combined with I_spv set to
            // Oui. The exception names the I_spv field for the caller.
            if (aRT_Data_Emetteur.Gest_vcv == E_Gestion_Ventilation.Regulation_Automatique_Permettant_Un_Arret_Total_Des_Ventilateurs_Lorsque_La_Temperature_De_Consigne_Est_Atteinte && aRT_Data_Emetteur.I_spv == RT_Oui_Non.Oui)
                throw new InputDataException("En mode automatique avec sonde déportée, la super petite vitesse est interdite.", aRT_Data_Emetteur, "I_spv");

            aRes.I_spv = aRT_Data_Emetteur.I_spv == RT_Oui_Non.Oui;
            aRes.P_VCV_gv = aRT_Data_Emetteur.P_VCV_gv;
            aRes.P_VCV_mv = aRT_Data_Emetteur.P_VCV_mv;
            aRes.P_VCV_pv = aRT_Data_Emetteur.P_VCV_pv;
            aRes.P_VCV_spv = aRT_Data_Emetteur.P_VCV_spv;
            // The switch thresholds are fixed and mirror each other in sign for heating and
            // cooling.
            aRes.Seuil_VCV_pvmv_ch = 20;
            aRes.Seuil_VCV_pvmv_fr = -20;

            // The water temperature applies only to cooling emitters. It is 9 when there is no
            // cooling distribution or the secondary is a hydraulic network. Otherwise it takes
            // half the emitter delta away from the departure temperature for constant departure,
            // or adds it for constant return. For example, departure 7 with delta 5 gives 4.5 or
            // 9.5. Other management modes leave it at 0.
            if (aRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui)
            {
                if (aRT_Data_Emetteur.Distribution_Groupe_Froid == null || aRT_Data_Emetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                    aTheta_eau_fr = 9;
                else
                {
                    if (aRT_Data_Emetteur.Distribution_Groupe_Froid.Gest_2nd_Fr == E_Gest_2nd_Fr.Temperature_Depart_Constante)
                        aTheta_eau_fr = aRT_Data_Emetteur.Distribution_Groupe_Froid.Theta_Dep_Dim_Fr - aRT_Data_Emetteur.Distribution_Groupe_Froid.Delta_Theta_Em_Dim_Fr / 2.0;
                    else if (aRT_Data_Emetteur.Distribution_Groupe_Froid.Gest_2nd_Fr == E_Gest_2nd_Fr.Temperature_Retour_Constante)
                        aTheta_eau_fr = aRT_Data_Emetteur.Distribution_Groupe_Froid.Theta_Dep_Dim_Fr + aRT_Data_Emetteur.Distribution_Groupe_Froid.Delta_Theta_Em_Dim_Fr / 2.0;
                }
            }

            aRes.Id_Em = aRT_Data_Emetteur.Index;

            // Each flow is divided by aDiv, so an input of 720 becomes 0.2.
            aRes.Q_v_recirc_GV = aRT_Data_Emetteur.Q_v_recirc_GV / aDiv;
            aRes.Q_v_recirc_MV = aRT_Data_Emetteur.Q_v_recirc_MV / aDiv;
            aRes.Q_v_recirc_PV = aRT_Data_Emetteur.Q_v_recirc_PV / aDiv;

            aRes.Id_Regul_Batt = aRT_Data_Emetteur.Id_Regul_Batt;
            // The battery values are constants, not taken from the emitter.
            aRes.Theta_batt_dim = 9;
            aRes.FB_batt = 0.8;

            return aRes;
        }
    }
}
