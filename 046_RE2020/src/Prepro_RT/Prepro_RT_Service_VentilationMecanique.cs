/*
 * Converts the air-terminal and duct entries of one thermal group into engine objects for
 * mechanical ventilation, and converts ceiling fans. Convert_Data_Bouche_Conduit_Th_C walks
 * aRT_Groupe.Bouche_Conduit_Collection and appends extract or supply objects to
 * aData_Groupe.Bouche_Conduit_Collection, using one formula set for non-residential typologies and
 * another for residential ones. Emitters wired to a supply terminal are converted on the way and
 * appended to the group's hot, cold and local-fan collections.
 * Gestion_des_systemes_incompatibles_avec_la_climatisation then flags whatever terminals that
 * collection already holds. Convert_Data_Brasseur_Air stands alone and returns one fan object
 * built from its input record.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using System.ComponentModel.Composition;

using RE2020.Extensions;
using RE2020.Extensions.Enums;

using RE2020.Entree.Autre;
using RE2020.Entree.Bat;
using RE2020.Entree.Emi;
using RE2020.Entree.Clim;
using RE2020.Entree.Ven;


using RE2020.Sortie.RT_Data_Sortie_B;
using RE2020.Sortie.RT_Data_Sortie_D;


using RE2020.Result.Bilan;
using RE2020.Result.Result_Detail;
using RE2020.Result.AN_Result_Detail;

using RE2020.Services.Converter.Donnees_CSTB_Service;
using RentaRo_Lib;
using RE2020.Donnees_CSTB;
using RE2020.Calcul_RT;
using COMETH.Moteur;
using COMETH.Calcul;
using COMETH.Data;
using COMETH.Result;
using COMETH.Result.Bilan;
using COMETH.Donnees_CSTB;
using COMETH.Result.Result_Detail;
using COMETH.Result.AN_Result_Detail;

using COMETH.Data.Entree.Bat;
using COMETH.Data.Entree.Bat.Data_Bat_Etude;
using COMETH.Data.Entree.Clim.Data_Installation;
using COMETH.Data.Entree.Clim.Data_Systeme;
using COMETH.Data.Entree.Ecs.Data_Installation;
using COMETH.Data.Entree.Ecs.Data_Systeme;
using COMETH.Data.Entree.Emi.Data_Emetteur;
using COMETH.Data.Entree.Ven.Data_Bouche_Conduit;
using COMETH.Data.Entree.Ven.Data_Installation;
using COMETH.Data.Entree.Ven.Data_Reseau_Rejet;
using COMETH.Data.Entree.Ven.Data_Reseau_Soufflage;
using COMETH.Data.Entree.Ven.Data_Systeme;
using COMETH.Data.Entree.Lum.Data_Installation;
using static RE2020.Services.Converter.Assistants.ST_Unit_Service;
using RE2020.Typologie;
using COMETH;
using COMETH.Data.Entree.Bat.Data_Groupe;
using RE2020.Entree.Emi.Reseaux;
using RE2020.Extensions.FileProvider.JSon;
using RE2020.Donnees_CSTB.Clim.Cfg.ZC;

namespace RE2020.Prepro_RT
{
    internal partial class Prepro_RT_Service : COMETH_Objet
    {
        /// <summary>
        /// conversion des données bouche - conduit (vole du RT / sortie du cometh) en COMETH.Data.Entree.Ven.Data_Bouche_Conduit => listes des débits de soufflage et des débits de reprise
        /// et des méthodes spécifiques pour les deux cas
        /// </summary>
        /// <param name="aDataZone"></param>
        /// <param name="aRT_Groupe"></param>
        /// <param name="aData_Groupe"></param>
        /// <param name="aVentilation_Mecanique_Collection"></param>
        /// <param name="aTypologie_Base"></param>
        /// 

        private void Convert_Data_Bouche_Conduit_Th_C(RT_Data_Zone aDataZone, RT_Data_Groupe aRT_Groupe, COMETH_Data_Groupe aData_Groupe, RT_Data_Ventilation_Mecanique_Collection aVentilation_Mecanique_Collection, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Duct loss factors, indexed by the integer value of item.Cdep when it is not
            // Valeur_Personnalisée; a custom choice reads item.Cdep_Value instead and skips this
            // table.
            double[] Fventduct = new double[] { 1.30, 1.15 };
            // Leakage coefficients indexed by the integer value of the tightness class, so the
            // enum order must stay A, B, C, then Autre for each class to pick its own entry.
            double[] Ceta_vc_valPasDefault = new double[] { 0.000027, 0.000009, 0.000003, 0.0000675 }; // classe A, B, C et Autre respectivement
            // Value raised to the power exp_etancheitVc in every leakage formula below: 80 for a
            // detached house, 160 for collective housing and 250 for every other typology,
            // non-residential ones included.
            double h_vc = (aTypologie_Base is Typologie_Maison_Individuelle) ? 80 : (aTypologie_Base is Typologie_Residentiel_Collectif) ? 160 : 250;

            // Any typology that is not a Typologie_Residentiel takes this branch; residential ones
            // use the peak and base flow method in the else branch.
            if (!(aTypologie_Base is Typologie_Residentiel)) // Non résidéntiel
            {
                // Default duct surfaces are 5 % of the larger of the two flows compared below. The
                // Acond variables are declared outside the loop, so each terminal overwrites the
                // value left by the one before.
                double F_Asouf_occup = 0.05;
                double Acond_souf = 0;
                double F_Arep_occup = 0.05;
                double Acond_rep = 0;
                // Regulation factors indexed by the integer value of Type_Regul_Non_Res; the
                // custom regulation case never reads this array.
                double[] F_regulbouch = new double[] { 1, 0.9, 0.8 };

                // Each terminal yields exactly one engine object, extract or supply, in input
                // order. The loop throws on the first invalid terminal, so objects already
                // appended to aData_Groupe stay there.
                foreach (RT_Data_Bouche_Conduit item in aRT_Groupe.Bouche_Conduit_Collection)
                {
                    // Id 0 means the terminal is not linked to a system; a non-zero id that the
                    // collection cannot resolve raises the same error just below.
                    if (item.Id_Systeme_Mecanique == 0) 
                        throw new InputDataException("Une bouche et son conduit n'ont pas été relié à un système de ventilation", item);
                    IRT_Data_Ventilation_Mecanique lSysteme = aVentilation_Mecanique_Collection.GetElementAtIndex(item.Id_Systeme_Mecanique);
                    if (lSysteme == null) 
                        throw new InputDataException("Une bouche et son conduit n'ont pas été relié à un système de ventilation", item);

                    bool isCTA = false;
                    bool isCTA_Recyclage = false;

                    // A constant-flow air handling unit and the two recirculation variants are
                    // told apart here because both change the regulation factor and the flow used
                    // for the default duct surface.
                    isCTA = lSysteme.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Ventilation_Mecanique_CTA;
                    isCTA_Recyclage = (lSysteme.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Ventilation_Mecanique_CTA_AC_Avec_Recyclage
                                                                            || lSysteme.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Ventilation_Mecanique_CTA_AC_Avec_Rejet_Recyclage);



                    // Example: a non-custom regulation whose enum value is 2 takes F_regulbouch[2]
                    // = 0.8, while Regulation_Personnalisee takes item.Cndbnr_Value as entered.
                    double fregulbouch;
                    if (item.Type_Regul_Non_Res != E_Type_Regulation_Ventilation_Non_Residentiel.Regulation_Personnalisee) fregulbouch = F_regulbouch[(int)item.Type_Regul_Non_Res];
                    else fregulbouch = item.Cndbnr_Value;

                    // A plain CTA accepts only Sans_Regulation. This check runs before fregulbouch
                    // is overwritten, so an invalid entry is rejected and never silently
                    // neutralised.
                    if (isCTA && item.Type_Regul_Non_Res != E_Type_Regulation_Ventilation_Non_Residentiel.Sans_Regulation)
                        throw new InputDataException("Une centrale de traitement d'air à débit d'air constant ne peut avoir une régulation de débit", item, "Type_Regul_Non_Res");

                    // For CTA and recirculation systems the factor is forced to 1, whatever
                    // regulation was read above, so occupied flows are never reduced.
                    if (isCTA || isCTA_Recyclage) fregulbouch = 1;

                    
                    double Fventdep;
                    if (item.Cdep != E_Ventil_Deperdition.Valeur_Personnalisée) Fventdep = Fventduct[(int)item.Cdep];
                    else Fventdep = item.Cdep_Value;

                    // In the aeraulic network sensitivity study every class other than B is
                    // replaced by class A, so C and Autre are also raised to A; outside that study
                    // the entered class is kept.
                    E_Classe_Etancheite lclasseEtanche;
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Perf_Reseaux_Aeraulique && item.Classe_Etancheite != E_Classe_Etancheite.Classe_B)
                        lclasseEtanche = E_Classe_Etancheite.Classe_A;
                    else
                        lclasseEtanche = item.Classe_Etancheite;
                    
                    double Ceta_vc_valPasDefault_loc = Ceta_vc_valPasDefault[(int)lclasseEtanche];

                    // Exponent applied to h_vc in the leakage flow of both terminal types.
                    double exp_etancheitVc = 0.667;

                    // Extract terminals produce negative flows and supply terminals positive ones;
                    // the engine objects carry that sign convention.
                    if (item.Type_Bouche_Conduit == E_Type_Bouche.Bouche_Reprise)
                    {
                        // Only supply terminals may carry hot or cold coils; an extract terminal
                        // with any emitter stops the conversion.
                        if (item.Emetteur_Collection.Count != 0) throw new InputDataException("Une batterie de chaud ou de froid ne peut être connectée à une bouche de reprise", item);


                        COMETH_Data_Bouche_Conduit_Repris lbc_rep = new COMETH_Data_Bouche_Conduit_Repris();

                        lbc_rep.Index = item.Index;
                        // The regulation factor is applied to the occupied extract flow only;
                        // unoccupied, CH and ZN flows are scaled by Fventdep alone. Example:
                        // Fventdep 1.15, Qv_rep_occ 400, factor 0.9 gives −414 before division by
                        // ConvToM3S.
                        lbc_rep.Qv_rep_dep_occ = -Fventdep * item.Qv_rep_occ * fregulbouch / ConvToM3S;
                        lbc_rep.Qv_rep_dep_inocc = -Fventdep * item.Qv_rep_inocc / ConvToM3S;

                        lbc_rep.Qv_rep_CH_dep = -Fventdep * item.Qv_rep_CH / ConvToM3S;

                        lbc_rep.Qv_rep_ZN_dep_inocc = -Fventdep * item.Qv_rep_ZN_inocc / ConvToM3S;
                        lbc_rep.Qv_rep_ZN_dep_occ = -Fventdep * item.Qv_rep_ZN_occ / ConvToM3S;

                        // A custom surface must be non-zero; a plain Exception, not
                        // InputDataException, is raised in that case.
                        if (item.valeur_surface_conduit_rep == E_type_valeur_surface_conduit.Personalisee)
                        {
                            if (item.A_cond_rep == 0) throw new Exception("veuillez saisir une valeur dans le champs Surface des conduits de reprise A_cond_rep");
                            Acond_rep = item.A_cond_rep;
                        }
                        else
                        {
                            // Default surface from absolute values, since extract flows may be
                            // entered with either sign. Example: Qspec_rep_rafnoc −300 and
                            // Qv_rep_occ 500 give max(300, 500) × 0.05 = 25. CTA systems compare
                            // with Qv_rep_CH instead of the occupied flow.
                            if (isCTA || isCTA_Recyclage) { Acond_rep = (Math.Max(Math.Abs(item.Qspec_rep_rafnoc), Math.Abs(item.Qv_rep_CH))) * F_Arep_occup; }
                            else { Acond_rep = (Math.Max(Math.Abs(item.Qspec_rep_rafnoc), Math.Abs(item.Qv_rep_occ))) * F_Arep_occup; }
                        }

                        lbc_rep.A_cond_rep = Acond_rep;
                        // Leakage flow, negative on the extract side: −3600 × coefficient ×
                        // h_vc^0.667 × surface. Example: class B, h_vc 250 (about 39.9 after the
                        // power) and surface 25 give about −32.3 before division by ConvToM3S.
                        lbc_rep.Qv_rep_fuites = -3600 * Ceta_vc_valPasDefault_loc * Math.Pow(h_vc, exp_etancheitVc) * Acond_rep / ConvToM3S;


                        lbc_rep.Ratfuitevc = item.Ratfuitevc;

                        // Zero or negative resistance is rejected here, in the non-residential
                        // branch only; the residential branch copies R_rep without this check.
                        if (item.R_rep <= 0) throw new InputDataException("La résistance thermique de la partie du conduit de reprise hors volume chauffé doit être strictement positive", item, "R_rep");
                        lbc_rep.R_rep = item.R_rep;
                        lbc_rep.Index_Systeme_Mecanique = item.Id_Systeme_Mecanique;
                        // Night-cooling extract flow, negated like the other extract flows.
                        lbc_rep.Qrep_rafnoc = -item.Qspec_rep_rafnoc / ConvToM3S;

                        aData_Groupe.Bouche_Conduit_Collection.Add(lbc_rep);
                    }
                    else
                    {
                        // Supply terminal: same structure as the extract case, with positive flows
                        // and emitter handling added.
                        COMETH_Data_Bouche_Conduit_Soufflage lbc_souf = new COMETH_Data_Bouche_Conduit_Soufflage();

                        lbc_souf.Index = item.Index;
                        // As on the extract side, only the occupied flow takes the regulation
                        // factor. Example: Fventdep 1.30, Qv_souf_occ 500, factor 1 gives 650
                        // before division by ConvToM3S.
                        lbc_souf.Qv_souf_dep_occ = Fventdep * item.Qv_souf_occ * fregulbouch / ConvToM3S;
                        lbc_souf.Qv_souf_dep_inocc = Fventdep * item.Qv_souf_inocc / ConvToM3S;

                        lbc_souf.Qv_souf_CH_dep = Fventdep * item.Qv_souf_CH / ConvToM3S;

                        lbc_souf.Qv_souf_ZN_dep_inocc = Fventdep * item.Qv_souf_ZN_inocc / ConvToM3S;
                        lbc_souf.Qv_souf_ZN_dep_occ = Fventdep * item.Qv_souf_ZN_occ / ConvToM3S;

                        // Minimum occupied and unoccupied ZN supply flows expressed as fractions
                        // of the CH flow. Example: Qv_souf_ZN_occ 100 and Qv_souf_CH 400 give
                        // 0.25.
                        lbc_souf.Taux_AN_min_occ = item.Qv_souf_ZN_occ / item.Qv_souf_CH;
                        lbc_souf.Taux_AN_min_inocc = item.Qv_souf_ZN_inocc / item.Qv_souf_CH;

                        if (item.valeur_surface_conduit_souf == E_type_valeur_surface_conduit.Personalisee)
                        {
                            if (item.A_cond_souf == 0) throw new Exception("veuillez saisir une valeur dans le champs Surface des conduits de soufflage A_cond_souf");
                            Acond_souf = item.A_cond_souf;
                        }
                        else
                        {
                            // Supply flows are compared without Math.Abs, unlike the extract side.
                            // Example: Qspec_souf_rafnoc 200 and Qv_souf_occ 500 give 500 × 0.05 =
                            // 25.
                            if (isCTA || isCTA_Recyclage) { Acond_souf = (Math.Max(item.Qspec_souf_rafnoc, item.Qv_souf_CH)) * F_Asouf_occup; }
                            else { Acond_souf = (Math.Max(item.Qspec_souf_rafnoc, item.Qv_souf_occ)) * F_Asouf_occup; }
                        }

                        lbc_souf.A_cond_souf = Acond_souf;
                        // Same leakage formula as on the extract side, but with a positive sign.
                        lbc_souf.Qv_souf_fuites = 3600 * Ceta_vc_valPasDefault_loc * Math.Pow(h_vc, exp_etancheitVc) * Acond_souf / ConvToM3S;

                        lbc_souf.Ratfuitevc = item.Ratfuitevc;

                        if (item.R_souf <= 0) throw new InputDataException("La résistance thermique de la partie du conduit de soufflage hors volume chauffé doit être strictement positive", item, "R_souf");
                        lbc_souf.R_souf = item.R_souf;
                        lbc_souf.Index_Systeme_Mecanique = item.Id_Systeme_Mecanique;


                        // si on a des emetteurs reliés à la bouche, on associe les batteries générées, les ventilateurs locaux et on met le flag correspondant à true / false dans aData_Groupe

                        if (item.Emetteur_Collection.Count != 0) lbc_souf.Have_Emetteur = true;
                        else lbc_souf.Have_Emetteur = false;

                        // One emitter may add both a hot and a cold emitter object, plus a local
                        // fan; each is tagged with this terminal's Index so the engine can link it
                        // back to the terminal.
                        if (item.Emetteur_Collection != null)
                        {
                            foreach (RT_Data_Emetteur tete in item.Emetteur_Collection)
                            {
                                // A new Prepro_Emetteur_Service is created for each conversion and
                                // a_Mode is passed through unchanged.
                                if (tete.Is_emetteur_chaud == RT_Oui_Non.Si)
                                {
                                    COMETH_Data_Emetteur_Chaud lchaud = new Prepro_Emetteur_Service().Convert_Data_Emetteur_Chaud(tete, a_Mode);
                                    lchaud.IsConnectedToBoucheConduit = true;
                                    lchaud.IdBoucheConduit = item.Index;
                                    aData_Groupe.Emetteur_Chaud_Collection.Add(lchaud);
                                }

                                if (tete.Is_emetteur_froid == RT_Oui_Non.Si)
                                {
                                    COMETH_Data_Emetteur_Froid lfroid = new Prepro_Emetteur_Service().Convert_Data_Emetteur_Froid(tete, a_Mode);
                                    lfroid.IsConnectedToBoucheConduit = true;
                                    lfroid.IdBoucheConduit = item.Index;
                                    aData_Groupe.Emetteur_Froid_Collection.Add(lfroid);
                                }

                                // Any management mode other than Aucune_vcv adds a local fan built
                                // from the same emitter record by Convert_Data_Ventilateur_Local.
                                if (tete.Gest_vcv != RT_Gestion_vcv.Aucune_vcv)
                                {
                                    aData_Groupe.Ventilateur_Local_Collection.Add(Convert_Data_Ventilateur_Local(tete));

                                }
                            }
                        }
                        // Night-cooling supply flow, kept positive, converted with the same
                        // divisor as the other flows.
                        lbc_souf.Qsouf_rafnoc = item.Qspec_souf_rafnoc / ConvToM3S;

                        aData_Groupe.Bouche_Conduit_Collection.Add(lbc_souf);
                    }
                }
            }

            // CARACTERISTIQUES DES BOUCHES ET DES CONDUITS POUR LES USAGES RESIDENTIELS
            // CAS OU TH C N1*
            else // residentiel
            {
                // Residential factors indexed by the integer value of Type_Regul_Res, 14 for the
                // first value and 7 for the second. Each factor is a share of deltaT_cd used to
                // weight peak against base flow, and it is also stored as Dugd.
                double[] F_regulbouch = new double[] { 14, 7 }; // tableau pour les deux types de bouche ( bouche simple flux hygro B et hygro A)
                // Reference duration that splits each terminal's flow between its peak share and
                // its base share.
                double deltaT_cd = 168.0;
                double F_Arep_occup = 0.05;
                double F_Asouf_occup = 0.05;
                double Acond_rep = 0;
                double Acond_souf = 0;
                // Peak flow totals per terminal type, gathered in a first pass so that the
                // detached-house surface split can share SHAB by ratio in the second pass.
                double sum_Qv_rep_pointe = 0;
                double sum_Qv_souf_pointe = 0;
                foreach (RT_Data_Bouche_Conduit item in aRT_Groupe.Bouche_Conduit_Collection)
                {
                    if (item.Type_Bouche_Conduit == E_Type_Bouche.Bouche_Reprise) sum_Qv_rep_pointe += item.Qv_rep_pointe;
                    if (item.Type_Bouche_Conduit == E_Type_Bouche.Bouche_Soufflage) sum_Qv_souf_pointe += item.Qv_souf_pointe;
                }

                // In this branch the linked system is neither looked up nor checked for existence,
                // and no CTA rule applies; only the zero id is rejected.
                foreach (RT_Data_Bouche_Conduit item in aRT_Groupe.Bouche_Conduit_Collection)
                {
                    if (item.Id_Systeme_Mecanique == 0) throw new InputDataException("Une bouche et son conduit n'ont pas été relié à un système de ventilation", item);

                    // The enum value is used directly as an array index, so only values 0 and 1
                    // are valid.
                    double fregulbouch = F_regulbouch[(int)item.Type_Regul_Res];
                    
                    double Fventdep;
                    if (item.Cdep != E_Ventil_Deperdition.Valeur_Personnalisée) Fventdep = Fventduct[(int)item.Cdep];
                    else Fventdep = item.Cdep_Value;


                    E_Classe_Etancheite lclasseEtanche;
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Perf_Reseaux_Aeraulique && item.Classe_Etancheite != E_Classe_Etancheite.Classe_B)
                        lclasseEtanche = E_Classe_Etancheite.Classe_A;
                    else
                        lclasseEtanche = item.Classe_Etancheite;

                    double Ceta_vc_valPasDefault_loc = Ceta_vc_valPasDefault[(int)lclasseEtanche];

                    double exp_etancheitVc = 0.667;

                    if (item.Type_Bouche_Conduit == E_Type_Bouche.Bouche_Reprise)
                    {
                        if (item.Emetteur_Collection.Count != 0) throw new InputDataException("Une batterie de chaud ou de froid ne peut être connectée à une bouche de reprise", item);

                        COMETH_Data_Bouche_Conduit_Repris lbc_rep = new COMETH_Data_Bouche_Conduit_Repris();

                        lbc_rep.Index = item.Index;
                        // Dugd records the peak share that was used in the flow weighting below.
                        lbc_rep.Dugd = fregulbouch;

                        
                        // Time-weighted extract flow, negative. Example: peak 30, base 15, factor
                        // 7 and Fventdep 1.15 give 1.15 × (−30×7 − 15×161) / 168 = 1.15 ×
                        // (−15.625) ≈ −17.97 before division by ConvToM3S. The same value fills
                        // both the occupied and unoccupied fields.
                        double Qv_rep_depl = Fventdep * ((-item.Qv_rep_pointe * fregulbouch - item.Qv_rep_base * (deltaT_cd - fregulbouch)) / deltaT_cd) / ConvToM3S;
                        lbc_rep.Qv_rep_dep_occ = Qv_rep_depl;
                        lbc_rep.Qv_rep_dep_inocc = Qv_rep_depl;


                        // This terminal's share of the group's total extract peak flow, used only
                        // for the detached-house default surface.
                        double rat_bouch_rep = item.Qv_rep_pointe / sum_Qv_rep_pointe;

                        if (item.valeur_surface_conduit_rep == E_type_valeur_surface_conduit.Personalisee)
                        {
                            if (item.A_cond_rep == 0) throw new Exception("veuillez saisir une valeur dans le champs Surface des conduits de reprise A_cond_rep");
                            Acond_rep = item.A_cond_rep;
                        }
                        else
                        {
                            // Detached house: the terminal's share of SHAB, times 0.05. Example:
                            // peak 30 out of a 90 total with SHAB 120 gives 30/90 × 120 × 0.05 =
                            // 2.
                            if (aTypologie_Base is Typologie_Maison_Individuelle) Acond_rep = (rat_bouch_rep * aRT_Groupe.SHAB) * F_Arep_occup;
                            // Collective housing uses the flow-based rule instead. A residential
                            // typology matching neither test keeps the Acond_rep left over from
                            // the previous terminal, or 0.
                            if (aTypologie_Base is Typologie_Residentiel_Collectif) Acond_rep = (Math.Max(Math.Abs(item.Qspec_rep_rafnoc), Math.Abs(-item.Qv_rep_pointe))) * F_Arep_occup;
                        }

                        lbc_rep.A_cond_rep = Acond_rep;
                        // Leakage formula identical to the non-residential case, with the
                        // residential h_vc, 80 for a house and 160 for collective housing.
                        lbc_rep.Qv_rep_fuites = -3600 * Ceta_vc_valPasDefault_loc * (Math.Pow(h_vc, exp_etancheitVc)) * Acond_rep / ConvToM3S;

                        lbc_rep.Ratfuitevc = item.Ratfuitevc;
                        // R_rep is copied unchecked here, unlike the strictly positive check in
                        // the non-residential branch.
                        lbc_rep.R_rep = item.R_rep;
                        lbc_rep.Index_Systeme_Mecanique = item.Id_Systeme_Mecanique;
                        lbc_rep.Qrep_rafnoc = -item.Qspec_rep_rafnoc / ConvToM3S;

                        aData_Groupe.Bouche_Conduit_Collection.Add(lbc_rep);
                    }
                    else // E_Type_Bouche.Bouche_Soufflage
                    {

                        COMETH_Data_Bouche_Conduit_Soufflage lbc_souf = new COMETH_Data_Bouche_Conduit_Soufflage();
                        lbc_souf.Index = item.Index;
                        lbc_souf.Dugd = fregulbouch;

                        
                        // Time-weighted supply flow, positive. Example: peak 30, base 15, factor
                        // 14 and Fventdep 1.15 give 1.15 × (30×14 + 15×154) / 168 = 1.15 × 16.25 ≈
                        // 18.69 before division by ConvToM3S.
                        double Qv_souf_depl = Fventdep * ((item.Qv_souf_pointe * fregulbouch + item.Qv_souf_base * (deltaT_cd - fregulbouch)) / deltaT_cd) / ConvToM3S;
                        lbc_souf.Qv_souf_dep_occ = Qv_souf_depl;
                        lbc_souf.Qv_souf_dep_inocc = Qv_souf_depl;
                        
                        // This terminal's share of the total supply peak flow; it feeds the
                        // detached-house surface only.
                        double rat_bouch_souf = item.Qv_souf_pointe / sum_Qv_souf_pointe;

                        if (item.valeur_surface_conduit_souf == E_type_valeur_surface_conduit.Personalisee)
                        {
                            if (item.A_cond_souf == 0) throw new Exception("veuillez saisir une valeur dans le champs Surface des conduits de soufflage A_cond_souf");
                            Acond_souf = item.A_cond_souf;
                        }
                        else
                        { 
                            // Same two-rule default surface as on the extract side, without
                            // Math.Abs for collective housing.
                            if (aTypologie_Base is Typologie_Maison_Individuelle) Acond_souf = (rat_bouch_souf * aRT_Groupe.SHAB) * F_Asouf_occup;
                            if (aTypologie_Base is Typologie_Residentiel_Collectif) Acond_souf = (Math.Max(item.Qspec_souf_rafnoc, item.Qv_souf_pointe)) * F_Asouf_occup;
                        }
                        
                        lbc_souf.A_cond_souf = Acond_souf;
                        // Supply leakage flow, positive, same formula as on the extract side.
                        lbc_souf.Qv_souf_fuites = 3600 * Ceta_vc_valPasDefault_loc * (Math.Pow(h_vc, exp_etancheitVc)) * Acond_souf / ConvToM3S;

                        lbc_souf.Ratfuitevc = item.Ratfuitevc;
                        lbc_souf.R_souf = item.R_souf;
                        lbc_souf.Index_Systeme_Mecanique = item.Id_Systeme_Mecanique;

                        // si on a des emetteurs reliés a la bouche
                        if (item.Emetteur_Collection.Count != 0) lbc_souf.Have_Emetteur = true;
                        else lbc_souf.Have_Emetteur = false;
                        // Emitter handling identical to the non-residential branch: hot, cold and
                        // local-fan objects are tagged with the terminal's Index.
                        if (item.Emetteur_Collection != null)
                        {
                            foreach (RT_Data_Emetteur tete in item.Emetteur_Collection)
                            {
                                if (tete.Is_emetteur_chaud == RT_Oui_Non.Si)
                                {
                                    COMETH_Data_Emetteur_Chaud lchaud = new Prepro_Emetteur_Service().Convert_Data_Emetteur_Chaud(tete, a_Mode);
                                    lchaud.IsConnectedToBoucheConduit = true;
                                    lchaud.IdBoucheConduit = item.Index;
                                    aData_Groupe.Emetteur_Chaud_Collection.Add(lchaud);
                                }

                                if (tete.Is_emetteur_froid == RT_Oui_Non.Si)
                                {
                                    COMETH_Data_Emetteur_Froid lfroid = new Prepro_Emetteur_Service().Convert_Data_Emetteur_Froid(tete, a_Mode);
                                    lfroid.IsConnectedToBoucheConduit = true;
                                    lfroid.IdBoucheConduit = item.Index;
                                    aData_Groupe.Emetteur_Froid_Collection.Add(lfroid);
                                }

                                if (tete.Gest_vcv != RT_Gestion_vcv.Aucune_vcv)
                                {
                                    aData_Groupe.Ventilateur_Local_Collection.Add(Convert_Data_Ventilateur_Local(tete));
                                }
                            }
                        }

                        // Night-cooling supply flow is set after the emitters, just before the
                        // object is appended.
                        lbc_souf.Qsouf_rafnoc = item.Qspec_souf_rafnoc / ConvToM3S;

                        aData_Groupe.Bouche_Conduit_Collection.Add(lbc_souf);
                    }
                }
            }
        }

        /// <summary>
        /// gestion des systemes incompatibles avec la climatisation, is_relie_clim = false pour un hall non climatisé
        /// </summary>
        /// <param name="aRT_Groupe"></param>
        /// <param name="aData_Groupe"></param>
        private void Gestion_des_systemes_incompatibles_avec_la_climatisation(RT_Data_Groupe aRT_Groupe, COMETH_Data_Groupe aData_Groupe)
        {
            // Every terminal in the group shares one flag; only an unconditioned hall turns it
            // off.
            bool Is_relie_clim = true;
            
            if (aRT_Groupe.Categorie_CE == E_Categorie_CE.Hall && aRT_Groupe.Is_Climatise == RT_Oui_Non.Non)
            {
                Is_relie_clim = false;
            }
             
            // Only terminals already appended to aData_Groupe get the flag, so this must run after
            // the terminal conversion for the group.
            foreach (COMETH_Data_Bouche_Conduit item in aData_Groupe.Bouche_Conduit_Collection)
                    item.IsRelieClim = Is_relie_clim;

        }

        /// <summary>
        /// conversion d'un brasseur d'air
        /// </summary>
        /// <param name="liste_groupe_inconf"></param>
        /// <param name="a_RT_Data_Brasseur_Air"></param>
        /// <param name="a_RT_Data_Groupe"></param>
        /// <returns></returns>
        /// 
        internal COMETH_Data_Brasseur_Air Convert_Data_Brasseur_Air(List<RT_Data_Sortie_Groupe_D> liste_groupe_inconf, RT_Data_Brasseur_Air a_RT_Data_Brasseur_Air, RT_Data_Groupe a_RT_Data_Groupe)
        {
            // Copies the record's fields, adjusts power and airflow for how their values were
            // obtained, and derives the intermediate speed from the result. The fan can be
            // switched on when the group appears in liste_groupe_inconf, matched by Index;
            // otherwise only in an unconditioned hall.
            COMETH_Data_Brasseur_Air lRes_Brasseur_Air = new COMETH_Data_Brasseur_Air();
            lRes_Brasseur_Air.Index = a_RT_Data_Brasseur_Air.Index;
            lRes_Brasseur_Air.Name = a_RT_Data_Brasseur_Air.Name;
            lRes_Brasseur_Air.Nb = a_RT_Data_Brasseur_Air.Nb;
            lRes_Brasseur_Air.Us = a_RT_Data_Brasseur_Air.Us;
            lRes_Brasseur_Air.Mode_gestion_brasseur = a_RT_Data_Brasseur_Air.Mode_gestion_brasseur;
            lRes_Brasseur_Air.Rat_surf = a_RT_Data_Brasseur_Air.Rat_surf;
            lRes_Brasseur_Air.Rat_Us = a_RT_Data_Brasseur_Air.Rat_Us;

            // Default values are raised by 20 % and measured ones by 10 %; justified values are
            // kept. Any other status leaves P_elec_max as the new object initialised it.
            switch (a_RT_Data_Brasseur_Air.Type_P_elec_max)
            {
                case E_Statut_donnees.Valeur_par_defaut: lRes_Brasseur_Air.P_elec_max = a_RT_Data_Brasseur_Air.P_elec_max * 1.2; break;
                case E_Statut_donnees.Valeur_mesuree: lRes_Brasseur_Air.P_elec_max = a_RT_Data_Brasseur_Air.P_elec_max * 1.1; break;
                case E_Statut_donnees.Valeur_justifiee: lRes_Brasseur_Air.P_elec_max = a_RT_Data_Brasseur_Air.P_elec_max * 1; break;
            }

            // Airflow goes the opposite way to power: default values are cut by 20 %, measured
            // ones by 10 %, justified ones kept. Any other status leaves Qv_air_max unset.
            switch (a_RT_Data_Brasseur_Air.Type_Qv_air_max)
            {
                case E_Statut_donnees.Valeur_par_defaut: lRes_Brasseur_Air.Qv_air_max = a_RT_Data_Brasseur_Air.Qv_air_max * 0.8; break;
                case E_Statut_donnees.Valeur_mesuree: lRes_Brasseur_Air.Qv_air_max = a_RT_Data_Brasseur_Air.Qv_air_max * 0.9; break;
                case E_Statut_donnees.Valeur_justifiee: lRes_Brasseur_Air.Qv_air_max = a_RT_Data_Brasseur_Air.Qv_air_max * 1; break;
            }

            // The intermediate speed is derived from the already adjusted maxima. Example: a
            // default P_elec_max of 50 becomes 60, giving 36 here.
            lRes_Brasseur_Air.P_elec_int = lRes_Brasseur_Air.P_elec_max * 0.6; // P_intermédiaire = P_max × 0,6
            lRes_Brasseur_Air.Qv_air_int = lRes_Brasseur_Air.Qv_air_max * 0.6; // Q_intermédiaire = Q_max × 0,6

            // activation
            if (liste_groupe_inconf.Find(e => e.Index == a_RT_Data_Groupe.Index) != null) lRes_Brasseur_Air.Is_activable = true;
            else lRes_Brasseur_Air.Is_activable = a_RT_Data_Groupe.Categorie_CE == E_Categorie_CE.Hall && a_RT_Data_Groupe.Is_Climatise == RT_Oui_Non.Non;

            // Le module des températures de consigne des usages lors des périodes d’ouverture des ouvrants selon DTheta_op
            if (a_RT_Data_Brasseur_Air.Mode_gestion_brasseur == E_Mode_gestion_brasseur.Par_defaut)
            {
                // In the default mode night and day use both get offsets of 2 and 4, and the third
                // offset is 1.
                if (a_RT_Data_Brasseur_Air.Us == E_Jour_Nuit.Nuit) // 19 h - 7 h
                {
                    lRes_Brasseur_Air.DTheta_op1 = 2.0;
                    lRes_Brasseur_Air.DTheta_op2 = 4.0;
                }
                else // 7 h - 19 h
                {
                    lRes_Brasseur_Air.DTheta_op1 = 2.0;
                    lRes_Brasseur_Air.DTheta_op2 = 4.0;
                }
                lRes_Brasseur_Air.DTheta_op3 = 1;
            }
            else if (a_RT_Data_Brasseur_Air.Mode_gestion_brasseur == E_Mode_gestion_brasseur.Autorise_par_thermostat)
            {
                // Thermostat-authorised mode reads three offsets from
                // Delta_theta_op_auto_thermostat, so that array needs at least three entries.
                lRes_Brasseur_Air.DTheta_op1 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto_thermostat[0];
                lRes_Brasseur_Air.DTheta_op2 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto_thermostat[1];
                lRes_Brasseur_Air.DTheta_op3 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto_thermostat[2];
            }
            else if (a_RT_Data_Brasseur_Air.Mode_gestion_brasseur == E_Mode_gestion_brasseur.Piloter_par_le_thermostat)
            {
                // Thermostat-driven mode reads its offsets from Delta_theta_op_auto and is the
                // only mode that also sets Theta_op_dec_auto.
                lRes_Brasseur_Air.DTheta_op1 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto[0];
                lRes_Brasseur_Air.DTheta_op2 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto[1];
                lRes_Brasseur_Air.DTheta_op3 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto[2];

                lRes_Brasseur_Air.Theta_op_dec_auto = a_RT_Data_Brasseur_Air.Theta_op_dec_auto;
            }
            else
                throw new InputDataException("Le mode de gestion du type de brasseur d'air n'est pas correctement saisi", a_RT_Data_Brasseur_Air, "Mode_gestion_brasseur");

            // Any mode other than the three handled above has already thrown, so the returned
            // object always carries its offsets.
            return lRes_Brasseur_Air;
        }
    }
}
