/*
 * Converts RT input objects into COMETH calculation objects for ceiling fans, air inlets, envelope
 * leakage, climatic and hydraulic wells and mechanical ventilation, and also sets a per-group flag
 * on ducts. The air inlet and leakage conversions do not build a new zone: they append entries to
 * the groups of a COMETH zone that already exists, and return that same zone. Both get wind
 * pressure coefficients from Prepro_ventilation_Conventionnel.Get_Cp for a windward and a leeward
 * facade, with screening set to Normal. The fan and duct methods share one test, a category 1
 * group that is not air-conditioned.
 */
using RE2020.Core;
using RE2020.Core.Engine;
using RE2020.Services.Typologie;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RE2020.Services.PreProcessing
{
    partial class Prepro_RT_Service : COMETH_Objet
    {
        #region public functions

        /// <summary>
        /// Gère les systèmes non compatibles avec la climatisation sur la zone en consequence.
        /// </summary>
        /// <param name="aRT_Groupe"> Groupe RT</param>
        /// <param name="aData_Groupe"> Groupe COMETH</param>
        void Gestion_des_systemes_incompatibles_avec_la_climatisation(RT_Data_Groupe aRT_Groupe, COMETH_Data_Groupe aData_Groupe)
        {
            // Ducts count as linked to cooling by default, and only a category 1 group declared
            // not air-conditioned unlinks them.
            bool Is_relue_clim = true;

            if (aRT_Groupe.Categorie_CE == E_Categorie_CE.Categorie_1 && aRT_Groupe.Is_Climatise == RT_Oui_Non.Non)
            {
                Is_relue_clim = false;
            }

            // Every duct of the COMETH group gets the same flag, so the choice is made per group
            // and not per duct; an empty collection changes nothing.
            foreach (var item in aData_Groupe.Bouche_Conduit_Collection)
            {
                item.IsRelieClim = Is_relue_clim;
            }

        }


            /// <summary>
            /// Builds a COMETH fan from an RT fan. It copies the identity fields, scales power and
            /// flow by data status, derives the intermediate values, decides whether the fan can be
            /// activated, and sets the operative temperature offsets from the management mode. An
            /// unknown mode throws.
            /// </summary>
            internal COMETH_Data_Brasseur_Air Convert_Data_Brasseur_Air(List<RT_Data_Sortie_Groupe_D> liste_groupe_inconf, RT_Data_Brasseur_Air a_RT_Data_Brasseur_Air, RT_Data_Groupe a_RT_Data_Groupe)
        {
            COMETH_Data_Brasseur_Air Data_Brasseur_Air = new COMETH_Data_Brasseur_Air();

            // Identity, count, Us, mode and surface ratio fields are copied as they are, with no
            // check.
            Data_Brasseur_Air.Index = a_RT_Data_Brasseur_Air.Index;
            Data_Brasseur_Air.Name = a_RT_Data_Brasseur_Air.Name;
            Data_Brasseur_Air.Nb = a_RT_Data_Brasseur_Air.Nb;
            Data_Brasseur_Air.Us = a_RT_Data_Brasseur_Air.Us;
            Data_Brasseur_Air.Mode_gestion_brasseur = a_RT_Data_Brasseur_Air.Mode_gestion_brasseur;

            Data_Brasseur_Air.Rat_surf = a_RT_Data_Brasseur_Air.Rat_surf;
            Data_Brasseur_Air.Rat_Us = a_RT_Data_Brasseur_Air.Rat_Us;

            // Power is scaled by how the value is backed: declared ×1.2, justified ×1.1, certified
            // ×1. A status outside these three leaves P_elec_max unassigned here.
            switch (a_RT_Data_Brasseur_Air.Type_P_elec_max)
            {
                case E_Statut_donnees.Valeur_declaree:
                    Data_Brasseur_Air.P_elec_max = a_RT_Data_Brasseur_Air.P_elec_max * 1.2;
                    break;
                case E_Statut_donnees.Valeur_justifiee:
                    Data_Brasseur_Air.P_elec_max = a_RT_Data_Brasseur_Air.P_elec_max * 1.1;
                    break;
                case E_Statut_donnees.Valeur_certifiee:
                    Data_Brasseur_Air.P_elec_max = a_RT_Data_Brasseur_Air.P_elec_max * 1;
                    break;
            }

            // Flow is scaled the opposite way, declared ×0.8, justified ×0.9, certified ×1. For
            // example, a declared 1000 becomes 800.
            switch (a_RT_Data_Brasseur_Air.Type_Qv_air_max)
            {
                case E_Statut_donnees.Valeur_declaree:
                    Data_Brasseur_Air.Qv_air_max = a_RT_Data_Brasseur_Air.Qv_air_max * 0.8;
                    break;
                case E_Statut_donnees.Valeur_justifiee:
                    Data_Brasseur_Air.Qv_air_max = a_RT_Data_Brasseur_Air.Qv_air_max * 0.9;
                    break;
                case E_Statut_donnees.Valeur_certifiee:
                    Data_Brasseur_Air.Qv_air_max = a_RT_Data_Brasseur_Air.Qv_air_max * 1;
                    break;
            }
            // Intermediate values are 60% of the already scaled maxima, so the status factor
            // carries through: a declared power of 50 gives 60 maximum and 36 intermediate.
            Data_Brasseur_Air.P_elec_int = Data_Brasseur_Air.P_elec_max * 0.6;
            Data_Brasseur_Air.Qv_air_int = Data_Brasseur_Air.Qv_air_max * 0.6;

            // The fan's group is looked up by Index in liste_groupe_inconf; Find returns null when
            // no entry matches.
            RT_Data_Sortie_Groupe_D groupd = liste_groupe_inconf.Find(e => e.Index == a_RT_Data_Groupe.Index);

            // A group found in that list can always use the fan. Otherwise only a category 1 group
            // that is not air-conditioned can, the same test that unlinks ducts in
            // Gestion_des_systemes_incompatibles_avec_la_climatisation.
            if (groupd != null)
            {
                Data_Brasseur_Air.Is_activable = true;
            }
            else
            {
                Data_Brasseur_Air.Is_activable = (a_RT_Data_Groupe.Categorie_CE == E_Categorie_CE.Categorie_1 && a_RT_Data_Groupe.Is_Climatise == RT_Oui_Non.Non);
            }

            // In manual mode, either Us branch sets the first two offsets to 2 and 4, and the
            // third offset is set to 1 after the branch.
            if (a_RT_Data_Brasseur_Air.Mode_gestion_brasseur == E_Mode_gestion_brasseur.Gestion_manuelle)
            {
                if (a_RT_Data_Brasseur_Air.Us == E_Jour_Nuit.Jour)
                {
                    Data_Brasseur_Air.DTheta_op1 = 2;
                    Data_Brasseur_Air.DTheta_op2 = 4;
                }
                else
                {
                    Data_Brasseur_Air.DTheta_op1 = 2;
                    Data_Brasseur_Air.DTheta_op2 = 4;
                }
                Data_Brasseur_Air.DTheta_op3 = 1;
            }
            else if (a_RT_Data_Brasseur_Air.Mode_gestion_brasseur == E_Mode_gestion_brasseur.Gestion_automatique_thermostats)
            {
                // Thermostat mode reads the first three entries of Delta_theta_op_auto_thermostat,
                // so that input needs at least three values.
                Data_Brasseur_Air.DTheta_op1 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto_thermostat[0];
                Data_Brasseur_Air.DTheta_op2 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto_thermostat[1];
                Data_Brasseur_Air.DTheta_op3 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto_thermostat[2];
            }
            else if (a_RT_Data_Brasseur_Air.Mode_gestion_brasseur == E_Mode_gestion_brasseur.Gestion_toute_automatique)
            {
                // Fully automatic mode uses its own three offsets, and only this mode also copies
                // Theta_op_dec_auto.
                Data_Brasseur_Air.DTheta_op1 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto[0];
                Data_Brasseur_Air.DTheta_op2 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto[1];
                Data_Brasseur_Air.DTheta_op3 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto[2];
                Data_Brasseur_Air.Theta_op_dec_auto = a_RT_Data_Brasseur_Air.Theta_op_dec_auto;
            }
            else
            {
                // Any other mode value stops the conversion with an InputDataException that points
                // at the fan and at the Mode_gestion_brasseur field.
                throw new InputDataException("Le mode de gestion du type de brasseur d'air n'est pas correctement saisi",
                    a_RT_Data_Brasseur_Air,
                    nameof(a_RT_Data_Brasseur_Air.Mode_gestion_brasseur));
            }

            return Data_Brasseur_Air;
        }

        /// <summary>
        /// Conversion des données d'entrées d'air d'une zone de calcul 
        /// </summary>
        /// <param name="aRT_Data_Zone">Zone de ventilation à convertir</param>
        internal COMETH_Data_Zone Convert_Data_EA(RT_Data_Zone aRT_Data_Zone,
                                                     COMETH_Data_Zone aZone,
                                                     Typologie_Base aTypologie)
        {
            // For each group, the RT air inlets are split into fixed and self-adjusting ones. Each
            // kind is merged into one equivalent inlet, and copies of it are added to the COMETH
            // group at the same list position. Both group collections must therefore be in the
            // same order, and the COMETH one must be at least as long.
            double C07_18_H, Theta_int_deltat;

            // Screening stays Normal for every Cp lookup in this method.
            E_Ecrantage Ecrantage = E_Ecrantage.Normal;

            // The COMETH zone's mean height feeds Get_Cp, while the RT zone's Hauteur_Zone sets
            // the inlet heights.
            C07_18_H = aZone.Hauteur_Moyenne;

            // Tall zones get inlets at two heights, a quarter and three quarters of the height
            // capped at 15 m: a 20 m zone gives 3.75 and 11.25, an 8 m zone gives 2 and 6.
            if (aRT_Data_Zone.Hauteur_Zone > 3 && GetIHeberg(aTypologie) != 1) //Cette formule s'appliquee quand H>3m, sauf si Ih=1 (on se  base alors sur des entrées d'air réelles dont la hauteur est prise dans leur définition)
            {
                double[] H_calcul = new double[2];

                H_calcul[0] = 0.25 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 15);
                H_calcul[1] = 0.75 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 15);


                double cp_etude;

                Prepro_ventilation_Conventionnel conv = new Prepro_ventilation_Conventionnel();


                // Groups are paired by position i, not by their Index.
                for (int i = 0; i < aRT_Data_Zone.Groupe_Collection.Count; i++)
                {
                    RT_Data_Groupe aRT_Groupe = aRT_Data_Zone.Groupe_Collection[i];
                    COMETH_Data_Groupe aCOMETH_Groupe = aZone.Groupe_Collection[i];

                    bool is_equip_entree_air = false;
                    double somme_module = 0, somme_debit_reg = 0;
                    {
                        // A group with a null inlet collection, or with an empty one, gets no
                        // inlet.
                        if (aRT_Groupe.Entree_Air_Collection != null)
                        {

                            RT_Data_Entree_Air_Collection listeEA_Manuel = new RT_Data_Entree_Air_Collection();
                            RT_Data_Entree_Air_Collection listeEA_AutoReglab = new RT_Data_Entree_Air_Collection();

                            // Inlets of any other type go into neither list and add nothing.
                            foreach (RT_Data_Entree_Air it in aRT_Groupe.Entree_Air_Collection)
                            {
                                if (it.Type_entree_air == E_Type_entree_air.Entree_air_fixe)
                                {
                                    listeEA_Manuel.Add(it);
                                }
                                else if (it.Type_entree_air == E_Type_entree_air.Entree_air_Autoreglable)
                                {
                                    listeEA_AutoReglab.Add(it);
                                }
                            }


                            //Entrée d'air fixe
                            foreach (RT_Data_Entree_Air it in listeEA_Manuel)
                            {
                                is_equip_entree_air = true;
                                // A zero module stops the conversion with an InputDataException
                                // naming the inlet and its Module field.
                                if (it.Module == 0) throw new InputDataException("Le module de l'entrée d'air ne peut pas être nul.", it, nameof(it.Module));

                                // somme_debit_reg adds up R_f weighted by module, so after the
                                // division below it is the module-weighted mean: modules 30 and 45
                                // with R_f 1 and 2 give (30 + 90) / 75 = 1.6.
                                somme_module += it.Module;
                                somme_debit_reg += it.R_f * it.Module;
                            }
                            if (is_equip_entree_air == true)
                            {
                                // The total module is shared by four equivalent inlets, two
                                // heights on each of two facades, so each takes a quarter: 75
                                // becomes 18.75.
                                somme_debit_reg /= somme_module;
                                somme_module *= 0.25;

                                // One Cp serves both heights of a facade. The windward pair is
                                // added first and then the leeward pair, so the group gets four
                                // fixed inlets in that order.
                                cp_etude = conv.Get_Cp(C07_18_H, E_Facade_vent.facade_au_vent, Ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);

                                aCOMETH_Groupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_Fixe(H_calcul[0], somme_module, somme_debit_reg, cp_etude));
                                aCOMETH_Groupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_Fixe(H_calcul[1], somme_module, somme_debit_reg, cp_etude));


                                cp_etude = conv.Get_Cp(C07_18_H, E_Facade_vent.facade_sous_le_vent, Ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);

                                aCOMETH_Groupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_Fixe(H_calcul[0], somme_module, somme_debit_reg, cp_etude));
                                aCOMETH_Groupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_Fixe(H_calcul[1], somme_module, somme_debit_reg, cp_etude));
                            }




                            //Entrée d'air auto-réglable
                            is_equip_entree_air = false;
                            // The sums are reset so that the self-adjusting inlets are merged on
                            // their own, apart from the fixed ones.
                            somme_module = 0; somme_debit_reg = 0;
                            double somme_Module_1 = 0, somme_Module_2 = 0;
                            double Delta_P1_AR = 0, Delta_P2_AR = 0;


                            foreach (RT_Data_Entree_Air it in listeEA_AutoReglab)
                            {
                                is_equip_entree_air = true;
                                somme_Module_1 += it.Module_1;
                                somme_Module_2 += it.Module_2;
                                // The pressure values are overwritten on each pass, so the merged
                                // inlet keeps those of the last self-adjusting inlet in the list.
                                Delta_P1_AR = it.Delta_P1_AR;
                                Delta_P2_AR = it.Delta_P2_AR;
                                // Only Module_1 weights R_f here, and somme_module equals
                                // somme_Module_1; it serves only as the divisor for the mean.
                                somme_module += it.Module_1;
                                somme_debit_reg += it.R_f * it.Module_1;

                                // The zero check on Module_1 runs after the sums, but the throw
                                // still stops the method before those sums are used.
                                if (it.Module_1 == 0) throw new InputDataException("Le module de l'entrée d'air ne peut pas être nul.", it, nameof(it.Module_1));

                            }

                            if (is_equip_entree_air == true)
                            {
                                // Both modules are quartered for the four copies, as for fixed
                                // inlets, and the mean R_f is weighted by Module_1.
                                somme_debit_reg /= somme_module;
                                somme_Module_2 *= 0.25;
                                somme_Module_1 *= 0.25;

                                // Windward copies come first, at the lower then the upper height,
                                // followed by the leeward pair.
                                cp_etude = conv.Get_Cp(C07_18_H, E_Facade_vent.facade_au_vent, Ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                                aCOMETH_Groupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_AutoReglable(H_calcul[0], somme_Module_1, somme_Module_2, Delta_P1_AR, Delta_P2_AR, somme_debit_reg, cp_etude));
                                aCOMETH_Groupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_AutoReglable(H_calcul[1], somme_Module_1, somme_Module_2, Delta_P1_AR, Delta_P2_AR, somme_debit_reg, cp_etude));

                                cp_etude = conv.Get_Cp(C07_18_H, E_Facade_vent.facade_sous_le_vent, Ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);

                                aCOMETH_Groupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_AutoReglable(H_calcul[0], somme_Module_1, somme_Module_2, Delta_P1_AR, Delta_P2_AR, somme_debit_reg, cp_etude));
                                aCOMETH_Groupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_AutoReglable(H_calcul[1], somme_Module_1, somme_Module_2, Delta_P1_AR, Delta_P2_AR, somme_debit_reg, cp_etude));
                            }
                        }

                    }
                }
            }
            else
            {
                // Low zones, and zones where Ih is 1, get a single height at 0.92 of the zone
                // height capped at 3 m: 2.5 m gives 2.3, and 5 m gives 2.76.
                double H_calcul = 0.92 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 3);
                Prepro_ventilation_Conventionnel conv = new Prepro_ventilation_Conventionnel();

                // Groups are again paired by list position.
                for (int i = 0; i < aRT_Data_Zone.Groupe_Collection.Count; i++)
                {
                    RT_Data_Groupe aRT_Groupe = aRT_Data_Zone.Groupe_Collection[i];
                    COMETH_Data_Groupe aCOMETH_Groupe = aZone.Groupe_Collection[i];

                    bool is_EA_equip = false;
                    double somme_module = 0, somme_debit_reg = 0;
                    {
                        if (aRT_Groupe.Entree_Air_Collection != null)
                        {
                            RT_Data_Entree_Air_Collection listeEA_Manuel = new RT_Data_Entree_Air_Collection();
                            RT_Data_Entree_Air_Collection listeEA_AutoReglab = new RT_Data_Entree_Air_Collection();
                            foreach (RT_Data_Entree_Air it in aRT_Groupe.Entree_Air_Collection)
                            {
                                if (it.Type_entree_air == E_Type_entree_air.Entree_air_fixe)
                                {
                                    listeEA_Manuel.Add(it);
                                }

                                if (it.Type_entree_air == E_Type_entree_air.Entree_air_Autoreglable)
                                {
                                    listeEA_AutoReglab.Add(it);
                                }
                            }


                            // Entrée d'air fixe
                            foreach (RT_Data_Entree_Air it in listeEA_Manuel)
                            {
                                is_EA_equip = true;
                                if (it.Module == 0) throw new InputDataException("Le module de l'entrée d'air ne peut pas être nul.", it, nameof(it.Module));

                                somme_module += it.Module;
                                somme_debit_reg += it.R_f * it.Module;
                            }
                            if (is_EA_equip == true)
                            {
                                somme_debit_reg /= somme_module;
                                // With one height there are only two copies, windward and leeward,
                                // so each holds half the total module: 75 becomes 37.5.
                                somme_module *= 0.5;
                                double cp_etude_f = conv.Get_Cp(C07_18_H, E_Facade_vent.facade_au_vent, Ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                                aCOMETH_Groupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_Fixe(H_calcul, somme_module, somme_debit_reg, cp_etude_f));

                                cp_etude_f = conv.Get_Cp(C07_18_H, E_Facade_vent.facade_sous_le_vent, Ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                                aCOMETH_Groupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_Fixe(H_calcul, somme_module, somme_debit_reg, cp_etude_f));
                            }



                            // Entrée d'air auto réalabe
                            is_EA_equip = false;
                            somme_module = 0; somme_debit_reg = 0;
                            double somme_Module_1 = 0, somme_Module_2 = 0;
                            double Delta_P1_AR = 0, Delta_P2_AR = 0;


                            foreach (RT_Data_Entree_Air it in listeEA_AutoReglab)
                            {
                                is_EA_equip = true;
                                somme_Module_1 += it.Module_1;
                                somme_Module_2 += it.Module_2;
                                Delta_P1_AR = it.Delta_P1_AR;
                                Delta_P2_AR = it.Delta_P2_AR;
                                somme_module += it.Module_1;
                                somme_debit_reg += it.R_f * it.Module_1;

                                if (it.Module_1 == 0) throw new InputDataException("Le module de l'entrée d'air ne peut pas être nul.", it, nameof(it.Module_1));
                                // In this branch a zero Module_2 is rejected as well.
                                if (it.Module_2 == 0) throw new InputDataException("Le module de l'entrée d'air ne peut pas être nul.", it, nameof(it.Module_2));
                            }

                            if (is_EA_equip == true)
                            {
                                somme_debit_reg /= somme_module;
                                // Both modules are halved for the two facade copies, and R_f is
                                // again weighted by Module_1.
                                somme_Module_2 *= 0.5;
                                somme_Module_1 *= 0.5;

                                double cp_etude_f = conv.Get_Cp(C07_18_H, E_Facade_vent.facade_au_vent, Ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                                aCOMETH_Groupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_AutoReglable(H_calcul, somme_Module_1, somme_Module_2, Delta_P1_AR, Delta_P2_AR, somme_debit_reg, cp_etude_f));

                                cp_etude_f = conv.Get_Cp(C07_18_H, E_Facade_vent.facade_sous_le_vent, Ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                                aCOMETH_Groupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_AutoReglable(H_calcul, somme_Module_1, somme_Module_2, Delta_P1_AR, Delta_P2_AR, somme_debit_reg, cp_etude_f));
                            }
                        }
                    }
                }
            }

            // The zone passed in is changed in place and returned as the same object.
            return aZone;
        }



        /// <summary>
        /// Conversion des données des permeabilites de la zone 
        /// </summary>
        /// <param name="aRT_Data_Zone"></param>
        ///  <param name="aZone"></param>
        internal COMETH_Data_Zone Convert_Data_Permea(RT_Data_Zone aRT_Data_Zone,
                                                         COMETH_Data_Zone aZone,
                                                         Typologie_Base aTypologie,
                                                         E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Adds leakage paths to every group of the COMETH zone. Four facade paths come from
            // the envelope permeability. When At_zone is nonzero, one roof path is added as well,
            // with a Cp chosen from the weighted wall slope.
            E_Ecrantage Ecrantage = E_Ecrantage.Normal;
            double C07_18_H = aZone.Hauteur_Moyenne;
            // The heights follow the tall-zone rule of Convert_Data_EA, a quarter and three
            // quarters of the height capped at 15 m, but here no height test is applied.
            double[] H_calcul = new double[2];

            H_calcul[0] = 0.25 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 15);
            H_calcul[1] = 0.75 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 15);

            double cp_etude;

            Prepro_ventilation_Conventionnel conv = new Prepro_ventilation_Conventionnel();


            // Both leakage flows below are divided by this value before the pressure step.
            double Debit_Unitaire_Qvarepa_Cep = 3600;

            foreach (COMETH_Data_Groupe item in aZone.Groupe_Collection)
            {
                // Groups are paired by Index through GetElementAtIndex, unlike the positional
                // pairing in Convert_Data_EA.
                RT_Data_Groupe aRT_Groupe = (RT_Data_Groupe)aRT_Data_Zone.Groupe_Collection.GetElementAtIndex(item.Index);


                double Q4PaSurf_discret = 0;


                // The entered Q4PaSurf is used when it is flagged as entered, and for individual
                // houses and collective housing whatever the flag; any other case takes the
                // typology default.
                if (aRT_Groupe.Permeabilite.Valeur_Saisie_Defaut_Q4PaSurf == RT_Valeur_Saisie_Defaut.Valeur_Saisie || aTypologie.Usage == RT_Usage.Maison_individuelle || aTypologie.Usage == RT_Usage.Residentiel_collectif)
                {
                    // Sampling multiplies by 1.2 and extra works add 0.3, in that order. An
                    // entered 1.0 gives 1.5 with both, 1.2 with sampling only, 1.3 with works
                    // only, and 1.0 with neither.
                    if (aRT_Groupe.Permeabilite.id_echantillonnage_permea == E_echantillonnage_permea.Oui && aRT_Groupe.Permeabilite.id_travaux_supplementaires == RT_Oui_Non.Oui)
                    {
                        Q4PaSurf_discret = (aRT_Groupe.Permeabilite.Q4PaSurf * 1.2) + 0.3;
                    }
                    else if (aRT_Groupe.Permeabilite.id_echantillonnage_permea == E_echantillonnage_permea.Oui && aRT_Groupe.Permeabilite.id_travaux_supplementaires == RT_Oui_Non.Non)
                    {
                        Q4PaSurf_discret = (aRT_Groupe.Permeabilite.Q4PaSurf * 1.2);
                    }
                    else if (aRT_Groupe.Permeabilite.id_echantillonnage_permea == E_echantillonnage_permea.Non && aRT_Groupe.Permeabilite.id_travaux_supplementaires == RT_Oui_Non.Oui)
                    {
                        Q4PaSurf_discret = (aRT_Groupe.Permeabilite.Q4PaSurf) + 0.3;
                    }
                    else
                    {
                        // Any combination not matched above, including other enum values, keeps
                        // the raw entered value.
                        Q4PaSurf_discret = (aRT_Groupe.Permeabilite.Q4PaSurf);
                    }
                }
                else
                {
                    Q4PaSurf_discret = aTypologie.Q4PaSurf_Defaut();
                }



                double Q4Pasurf_etude;

                // Sensitivity studies override the value only when the study type matches the zone
                // usage: 0.2 for a house, 0.6 for collective housing, and half the computed value
                // for any other usage. Otherwise the computed value stands.
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Permea_MI && aRT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
                {
                    Q4Pasurf_etude = 0.2;
                }
                else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Permea_LC && aRT_Data_Zone.Usage == RT_Usage.Residentiel_collectif)
                {
                    Q4Pasurf_etude = 0.6;
                }
                else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Permea_Tertiaire && aRT_Data_Zone.Usage != RT_Usage.Maison_individuelle && aRT_Data_Zone.Usage != RT_Usage.Residentiel_collectif)
                {
                    Q4Pasurf_etude = 0.5 * (Q4PaSurf_discret);
                }
                else
                {
                    Q4Pasurf_etude = Q4PaSurf_discret;
                }

                // c1 = 2/3 is passed to every COMETH_Data_Permeabilite. Dividing by 4^c1 rescales
                // a value given at 4 Pa to unit pressure for that exponent.
                double c1 = 2.0 / 3.0;

                double debit_perme_conv_A;

                // The facade flow uses a quarter of Af, one share for each of the four paths added
                // below: Q4 0.6 and Af 100 give 15 / 3600 / 2.52 ≈ 0.00165.
                debit_perme_conv_A = ((Q4Pasurf_etude * 0.25 * item.Af) / Debit_Unitaire_Qvarepa_Cep) / Math.Pow(4, c1);

                // The roof flow uses the full At with no quarter, since it feeds a single path.
                double debit_perme_surf_conv_A = ((Q4Pasurf_etude * item.At) / Debit_Unitaire_Qvarepa_Cep) / Math.Pow(4, c1);


                // Each facade Cp is shared by both heights, with the windward pair added before
                // the leeward pair.
                cp_etude = conv.Get_Cp(C07_18_H, E_Facade_vent.facade_au_vent, Ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                item.Permeabilite_Collection.Add(new COMETH_Data_Permeabilite(debit_perme_conv_A, H_calcul[0], cp_etude, c1));
                item.Permeabilite_Collection.Add(new COMETH_Data_Permeabilite(debit_perme_conv_A, H_calcul[1], cp_etude, c1));

                cp_etude = conv.Get_Cp(C07_18_H, E_Facade_vent.facade_sous_le_vent, Ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                item.Permeabilite_Collection.Add(new COMETH_Data_Permeabilite(debit_perme_conv_A, H_calcul[0], cp_etude, c1));
                item.Permeabilite_Collection.Add(new COMETH_Data_Permeabilite(debit_perme_conv_A, H_calcul[1], cp_etude, c1));


                // A zero At_zone means no group gets a roof path.
                if (aZone.At_zone != 0)
                {
                    double Beta_ponderee = 0;

                    // Only walls with Beta under 60 add to the sum, each weighted by its share
                    // Ak / At of the group area. Windows add nothing but still count in At, so
                    // they pull the weighted value down.
                    foreach (NORBEMEX_Data_Paroi_Opaque item1 in item.Paroi_Opaque_Collection)
                    {
                        if (item1.Beta < 60)
                        {
                            // For example, with a group At of 100 and one wall of Beta 45 and Ak
                            // 40, the weighted value is 45 × 0.4 = 18.
                            Beta_ponderee += (item1.Beta) * (item1.Ak / item.At);
                        }
                    }

                    // The weighted slope picks the roof Cp band: above 30 and below 60, above 10
                    // up to 30, or otherwise the last band, which includes 0 and anything from 60
                    // up. The 18 above lands in the middle band.
                    if (Beta_ponderee < 60 && Beta_ponderee > 30)
                    {
                        cp_etude = conv.Get_Cp(C07_18_H, E_Facade_vent.facade_toiture30_60, Ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                    }
                    else if (Beta_ponderee <= 30 && Beta_ponderee > 10)
                    {
                        cp_etude = conv.Get_Cp(C07_18_H, E_Facade_vent.facade_toiture60_80, Ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                    }
                    else
                    {
                        cp_etude = conv.Get_Cp(C07_18_H, E_Facade_vent.facade_toiture80, Ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                    }

                    // The roof path sits at the full zone height, not at a capped fraction of it,
                    // and uses the At-based flow.
                    item.Permeabilite_Collection.Add(new COMETH_Data_Permeabilite(debit_perme_surf_conv_A, aRT_Data_Zone.Hauteur_Zone, cp_etude, c1));
                }

            }



            // The zone is changed in place and returned.
            return aZone;
        }



        #region Puits climatique
        /// <summary>
        /// Conversion des données d'un puits climatique
        /// </summary>
        /// <param name="a_RT_Data_Puits_Climatique">Puits climatique du fichier RT à convertir</param>
        internal COMETH_Data_Puits_Climatique Convert_Data_Puits_Climatique(RT_Data_Puits_Climatique a_RT_Data_Puits_Climatique)
        {
            // Copies the well geometry and control settings one to one, apart from gm, which comes
            // from the igm table.
            COMETH_Data_Puits_Climatique Data_PC = new COMETH_Data_Puits_Climatique();

            double[] igm = { 1.0, 0.90, 0.98, 1.04, 1.05 };

            Data_PC.Index = a_RT_Data_Puits_Climatique.Index;

            Data_PC.d_i = a_RT_Data_Puits_Climatique.d_i;
            Data_PC.e_p = a_RT_Data_Puits_Climatique.e_p;
            Data_PC.L = a_RT_Data_Puits_Climatique.L;
            Data_PC.Lamda_tube = a_RT_Data_Puits_Climatique.Lamda_tube;
            Data_PC.n_d = a_RT_Data_Puits_Climatique.n_d;
            // gm is read from igm at the integer value of Type_Sol, so a value outside 0 to 4
            // throws IndexOutOfRangeException.
            Data_PC.gm = igm[(int)a_RT_Data_Puits_Climatique.Type_Sol];
            Data_PC.Z = a_RT_Data_Puits_Climatique.Z;
            Data_PC.Type_gest_PC = a_RT_Data_Puits_Climatique.Type_gest_PC;
            Data_PC.Theta_ext_arret_PC_ete = a_RT_Data_Puits_Climatique.Theta_ext_arret_PC_ete;
            Data_PC.Theta_ext_arret_PC_hiver = a_RT_Data_Puits_Climatique.Theta_ext_arret_PC_hiver;


            return Data_PC;
        }
        #endregion

        #region Puits_Hydraulique
        /// <summary>
        /// Conversion des données d'un puits hydraulique
        /// </summary>
        /// <param name="a_RT_Data_Puits_Hydraulique">Puits hydraulique du fichier RT à convertir</param>
        internal COMETH_Data_Puits_Hydraulique Convert_Data_Puits_Hydraulique(RT_Data_Puits_Hydraulique a_RT_Data_Puits_Hydraulique)
        {
            // Follows the climatic well mapping, with flow and power limits in place of n_d.
            COMETH_Data_Puits_Hydraulique Data_PH = new COMETH_Data_Puits_Hydraulique();

            double[] igm = { 1.0, 0.90, 0.98, 1.04, 1.05 };

            Data_PH.Index = a_RT_Data_Puits_Hydraulique.Index;

            Data_PH.d_i = a_RT_Data_Puits_Hydraulique.d_i;
            Data_PH.e_p = a_RT_Data_Puits_Hydraulique.e_p;
            Data_PH.L = a_RT_Data_Puits_Hydraulique.L;
            Data_PH.Lamda_tube = a_RT_Data_Puits_Hydraulique.Lamda_tube;
            // The same five-entry table and indexing as for the climatic well apply, with the same
            // 0 to 4 range for Type_Sol.
            Data_PH.gm = igm[(int)a_RT_Data_Puits_Hydraulique.Type_Sol];
            Data_PH.Z = a_RT_Data_Puits_Hydraulique.Z;
            Data_PH.Q_PH_max = a_RT_Data_Puits_Hydraulique.Q_PH_max;
            Data_PH.P_PH_max = a_RT_Data_Puits_Hydraulique.P_PH_max;
            Data_PH.Theta_ext_arret_PH_hiver = a_RT_Data_Puits_Hydraulique.Theta_ext_arret_PH_hiver;
            Data_PH.Theta_ext_arret_PH_ete = a_RT_Data_Puits_Hydraulique.Theta_ext_arret_PH_ete;
            Data_PH.Type_gestion_PH = a_RT_Data_Puits_Hydraulique.Type_gestion_PH;

            return Data_PH;
        }
        #endregion

        #region DataMECA
        /// <summary>
        /// Accede aux donnees utiles au calcul à partir d'une ventilation mecanique RT
        /// </summary>
        /// <business>BA44</business>
        internal COMETH_Data_Ventilation_Mecanique Convert_Data_Ventilation_Mecanique(RT_Data_Zone aDataZone, RT_Data_Ventilation_Mecanique a_RT_Data_Ven_Meca, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT_Data_Bouche_Conduit_Collection aBouche_Conduit_Collection, COMETH_Data_Bouche_Conduit_Collection all_Bouche_Conduit_Collection)
        {

            // The result depends only on the calculation mode: a fixed exchanger for one set of
            // modes, the converted real system for another, and an exception for any other mode.
            COMETH_Data_Ventilation_Mecanique aCOMETH_VMC = null;

            // Pas de VMC
            if (a_Mode == E_Mode_de_calcul.Th_B || a_Mode == E_Mode_de_calcul.Th_EB || a_Mode == E_Mode_de_calcul.Th_ERef || a_Mode == E_Mode_de_calcul.Th_DB)
            {
                // These modes get a COMETH_Data_Echangeur_BBIO with Index 1 and Epsilon 0.5, built
                // without reading a_RT_Data_Ven_Meca.
                aCOMETH_VMC = new COMETH_Data_Echangeur_BBIO();
                ((COMETH_Data_Echangeur_BBIO)aCOMETH_VMC).Index = 1;
                ((COMETH_Data_Echangeur_BBIO)aCOMETH_VMC).Epsilon = 0.5;
            }
            // Vmc en place
            else if (a_Mode == E_Mode_de_calcul.Th_C || a_Mode == E_Mode_de_calcul.Th_EC || a_Mode == E_Mode_de_calcul.Th_DC)
            {
                // The real conversion is delegated, with the duct collection for this zone and the
                // one for all zones both passed on.
                aCOMETH_VMC = Convert_Data_Ventilation_Mecanique_reel(a_RT_Data_Ven_Meca, aTypologie_Base, a_Mode, aType_Etude_Sensibilite, aBouche_Conduit_Collection, all_Bouche_Conduit_Collection);
            }
            else
            {
                // Any mode not listed in either branch stops with ArgumentOutOfRangeException
                // naming a_Mode.
                throw new ArgumentOutOfRangeException(nameof(a_Mode));
            }


            return aCOMETH_VMC;
        }


        #endregion

        #endregion
    }
}
