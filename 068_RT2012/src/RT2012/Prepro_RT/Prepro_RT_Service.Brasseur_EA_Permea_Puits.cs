/*
 * Converts RT input descriptions into COMETH engine data: air circulators, air inlets, envelope
 * permeability, climatic and hydraulic wells, and mechanical ventilation. The air inlet and
 * permeability converters do not build a new zone. They add leak and inlet objects to the groups
 * of the COMETH zone they are given and return that same instance. Both take their Cp values from
 * a Prepro_ventilation_Conventionnel instance, once for the windward façade and once for the
 * leeward façade. The other converters build a fresh object, mostly by field copying, with a few
 * values derived from the inputs.
 */
using System;
using System.Linq;
using COMETH.Data.Entree.Bat;
using COMETH.Data.Entree.Ven.Data_Permeabilite;
using COMETH.Moteur.Bat.Zone;
using COMETH.Moteur.Ven;
using COMETH.Moteur.Ven.Ventilation_Mecanique;
using RT2012.Entree.Ven;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Typologie;
using COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique;
using RT2012.Entree.Bat;
using COMETH.Data.Entree.Ven.Data_Puits_Climatique;
using COMETH.Data.Entree.Ven.Data_Puits_Hydraulique;
using COMETH;

/// <summary>
/// Prépocessing de la ventilation
/// </summary>

namespace RT2012.Prepro_RT
{
    internal partial class Prepro_RT_Service : COMETH.COMETH_Objet
    {
        #region Méthodes Privées

        #region Convert_Data_Brasseur_Air

        /// <summary>
        /// Builds a new COMETH air circulator. Intermediate power and flow are the mean of the max
        /// and min inputs: P_elec_max 60 and P_elec_min 20 give P_elec_int 40. The three DTheta
        /// offsets are chosen by management mode, and a mode outside the three handled ones raises
        /// InputDataException.
        /// </summary>
        internal COMETH_Data_Brasseur_Air Convert_Data_Brasseur_Air(RT_Data_Brasseur_Air a_RT_Data_Brasseur_Air, RT_Data_Groupe a_RT_Data_Groupe)
        {
            var result = new COMETH_Data_Brasseur_Air();

            result.Index = a_RT_Data_Brasseur_Air.Index;
            result.Name = a_RT_Data_Brasseur_Air.Name;
            result.Nb = a_RT_Data_Brasseur_Air.Nb;
            // The enum values for Us and the management mode are passed to COMETH as their integer
            // codes.
            result.Us = (int)a_RT_Data_Brasseur_Air.Us;
            result.Mode_gestion_brasseur = (int)a_RT_Data_Brasseur_Air.Mode_gestion_brasseur;
            result.Rat_surf = a_RT_Data_Brasseur_Air.Rat_surf;
            result.P_elec_max = a_RT_Data_Brasseur_Air.P_elec_max;
            result.P_elec_int = (a_RT_Data_Brasseur_Air.P_elec_max + a_RT_Data_Brasseur_Air.P_elec_min) / 2.0;
            result.Qv_air_max = a_RT_Data_Brasseur_Air.Qv_air_max;
            result.Qv_air_int = (a_RT_Data_Brasseur_Air.Qv_air_max + a_RT_Data_Brasseur_Air.Qv_air_min) / 2.0;
            // The circulator can be activated only when the owning group is category CE1 and is
            // not air-conditioned. Either condition failing gives false.
            result.Is_activable = a_RT_Data_Groupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1 && a_RT_Data_Groupe.Is_Climatise == RT_Oui_Non.Non;
            // In manual mode the offsets are fixed at 3.0, 2.0 and 1.0. The day/night branches
            // below assign identical values, so Us does not change them.
            if (a_RT_Data_Brasseur_Air.Mode_gestion_brasseur == E_Mode_gestion_brasseur.Gestion_manuelle)
            {
                if (a_RT_Data_Brasseur_Air.Us == E_Jour_Nuit.Nuit)
                {
                    result.DTheta_op1 = 3.0;
                    result.DTheta_op2 = 2.0;
                }
                else
                {
                    result.DTheta_op1 = 3.0;
                    result.DTheta_op2 = 2.0;
                }
                result.DTheta_op3 = 1.0;
            }
            else if (a_RT_Data_Brasseur_Air.Mode_gestion_brasseur == E_Mode_gestion_brasseur.Gestion_automatique_thermostats)
            {
                // The thermostat mode reads the first three entries of
                // Delta_theta_op_auto_thermostat. An array with fewer than three entries raises
                // IndexOutOfRangeException.
                result.DTheta_op1 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto_thermostat[0];
                result.DTheta_op2 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto_thermostat[1];
                result.DTheta_op3 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto_thermostat[2];
            }
            else if (a_RT_Data_Brasseur_Air.Mode_gestion_brasseur == E_Mode_gestion_brasseur.Gestion_toute_automatique)
            {
                // Fully automatic mode reads the first three entries of Delta_theta_op_auto. It is
                // also the only mode that copies Theta_op_dec_auto; the other modes leave that
                // field at its default.
                result.DTheta_op1 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto[0];
                result.DTheta_op2 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto[1];
                result.DTheta_op3 = a_RT_Data_Brasseur_Air.Delta_theta_op_auto[2];
                result.Theta_op_dec_auto = a_RT_Data_Brasseur_Air.Theta_op_dec_auto;
            }
            else
                throw (new InputDataException("Le mode de gestion du type de brasseur d'air n'est pas correctement saisi", a_RT_Data_Brasseur_Air, "Mode_gestion_brasseur"));
            return result;
        }

        #endregion

        #region Convert_Data_EA

        /// <summary>
        /// Adds fixed and self-adjusting air inlet objects to each COMETH group. The RT and COMETH
        /// groups are matched by position, so aZone must hold at least as many groups as
        /// aRT_Data_Zone. A zone taller than 3.0 whose GetIHeberg result is not 1 gets four objects
        /// per inlet type, each with a quarter of the area. Otherwise it gets two objects, each
        /// with half, so the total area is kept in both layouts.
        /// </summary>
        internal COMETH_Data_Zone Convert_Data_EA(RT_Data_Zone aRT_Data_Zone, COMETH_Data_Zone aZone, Typologie_Base aTypologie)
        {
            // Every Cp is evaluated at the zone mean height, even though the objects are placed at
            // different heights.
            double ld_Hauteur_Moyenne = aZone.Hauteur_Moyenne;
            // The screening class is fixed at open for every Cp lookup in this method.
            var la_Ecrantegraphique = E_Ecrantage.Ouvert;

            if ((aRT_Data_Zone.Hauteur_Zone > 3.0) && !(GetIHeberg(aTypologie) == 1))
            {
                // Cas 1 ou 3 niveaux. Le calcul du Cp se fait à la mi HSP
                double[] ld_Hauteur = new double[2];
                // Objects sit at a quarter and three-quarters of the zone height, with the height
                // capped at 15.0. A zone of 6.0 gives 1.5 and 4.5; a zone of 20.0 gives 3.75 and
                // 11.25.
                ld_Hauteur[0] = 0.25 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 15.0);
                ld_Hauteur[1] = 0.75 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 15.0);

                double ld_Cp;
                // One instance serves every Get_Cp call for every group of the zone.
                Prepro_ventilation_Conventionnel lComoment = new Prepro_ventilation_Conventionnel();
                for (int i = 0; i < aRT_Data_Zone.Groupe_Collection.Count; i++)
                {
                    RT_Data_Groupe lRT_DataGroupe = aRT_Data_Zone.Groupe_Collection[i];
                    // The COMETH group is taken by the same index i as the RT group, so both
                    // collections must be in the same order.
                    COMETH_Data_Groupe lCOMETH_DataGroupe = aZone.Groupe_Collection[i];

                    bool lIsEntree_de_Air = false;
                    double ld_Somme_S_ouvrant = 0.0;
                    double ld_Rf_Module_f = 0.0;
                    // A group with a null inlet collection gets no inlet objects and is skipped
                    // silently.
                    if (lRT_DataGroupe.Entree_Air_Collection != null)
                    {
                        var lEntree_Air_Fixe = new RT_Data_Entree_Air_Collection();
                        var lEntree_Air_AutoReg = new RT_Data_Entree_Air_Collection();

                        // Inlets are split by type. An inlet of any other type is ignored.
                        foreach (RT_Data_Entree_Air lEntree_Air in lRT_DataGroupe.Entree_Air_Collection)
                        {
                            if (lEntree_Air.Type_entree_air == E_Type_entree_air.Entree_air_fixe)
                                lEntree_Air_Fixe.Add(lEntree_Air);
                            else if (lEntree_Air.Type_entree_air == E_Type_entree_air.Entree_air_Autoreglable)
                                lEntree_Air_AutoReg.Add(lEntree_Air);
                        }
                        //Les entrées d'air fixe
                        foreach (RT_Data_Entree_Air lEntree_Air in lEntree_Air_Fixe)
                        {
                            lIsEntree_de_Air = true;
                            // A zero module is rejected because the module sum is used as a
                            // divisor below.
                            if(lEntree_Air.Module == 0.0)
                                throw (new InputDataException("Le module de l'entrée d'air ne peut pas être nul.", lEntree_Air, "Module"));
                            ld_Somme_S_ouvrant += lEntree_Air.Module;
                            // Accumulates module-weighted R_f. After the division it becomes the
                            // weighted mean: modules 30 and 10 with R_f 1.0 and 0.5 give (30 + 5)
                            // / 40 = 0.875.
                            ld_Rf_Module_f += lEntree_Air.R_f * lEntree_Air.Module;
                        }

                        if (lIsEntree_de_Air)
                        {
                            ld_Rf_Module_f /= ld_Somme_S_ouvrant;
                            // Each of the four objects below carries a quarter of the total
                            // module, so together they hold the full area.
                            ld_Somme_S_ouvrant *= 0.25;

                            // Windward Cp for the two objects at the low and high heights. Leeward
                            // Cp is then computed for the other pair.
                            ld_Cp = lComoment.Get_Cp(ld_Hauteur_Moyenne, E_Facade_vent.facade_au_vent, la_Ecrantegraphique, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            lCOMETH_DataGroupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_Fixe(ld_Hauteur[0], ld_Somme_S_ouvrant, ld_Rf_Module_f, ld_Cp));
                            lCOMETH_DataGroupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_Fixe(ld_Hauteur[1], ld_Somme_S_ouvrant, ld_Rf_Module_f, ld_Cp));
                            ld_Cp = lComoment.Get_Cp(ld_Hauteur_Moyenne, E_Facade_vent.facade_sous_le_vent, la_Ecrantegraphique, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            lCOMETH_DataGroupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_Fixe(ld_Hauteur[0], ld_Somme_S_ouvrant, ld_Rf_Module_f, ld_Cp));
                            lCOMETH_DataGroupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_Fixe(ld_Hauteur[1], ld_Somme_S_ouvrant, ld_Rf_Module_f, ld_Cp));
                        }

                        // Resets the accumulators so the fixed inlet totals do not leak into the
                        // self-adjusting totals.
                        lIsEntree_de_Air = false;
                        ld_Somme_S_ouvrant = 0.0;
                        ld_Rf_Module_f = 0.0;
                        double ldDebitMax = 0.0;
                        double ld_delta_Pref_AR = 0.0;
                        double ld_delta_P_Reg_AR = 0.0;

                        foreach (RT_Data_Entree_Air lEntree_Air in lEntree_Air_AutoReg)
                        {
                            lIsEntree_de_Air = true;
                            ld_Somme_S_ouvrant += lEntree_Air.Module_1;
                            ldDebitMax += lEntree_Air.Module_2;
                            // The two pressure values are overwritten on each pass rather than
                            // summed, so the last self-adjusting inlet's values apply to all four
                            // objects.
                            ld_delta_Pref_AR = lEntree_Air.Delta_P1_AR;
                            ld_delta_P_Reg_AR = lEntree_Air.Delta_P2_AR;
                            // The zero check below runs after this accumulation. The exception
                            // still aborts the whole conversion, so the partial sums are never
                            // used.
                            ld_Rf_Module_f += lEntree_Air.R_f * lEntree_Air.Module_1;
                            // A zero Module_1 is rejected, because a zero Module_1 sum would make
                            // the division below produce NaN or Infinity.
                            if (lEntree_Air.Module_1 == 0.0)
                                throw (new InputDataException("Le module de l'entrée d'air ne peut pas être nul.", lEntree_Air, "Module_1"));
                        }

                        if (lIsEntree_de_Air)
                        {
                            ld_Rf_Module_f /= ld_Somme_S_ouvrant;
                            // Both the maximum flow and the area are split into quarters, one
                            // quarter per object.
                            ldDebitMax *= 0.25;
                            ld_Somme_S_ouvrant *= 0.25;

                            ld_Cp = lComoment.Get_Cp(ld_Hauteur_Moyenne, E_Facade_vent.facade_au_vent, la_Ecrantegraphique, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            lCOMETH_DataGroupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_AutoReglable(ld_Hauteur[0], ld_Somme_S_ouvrant, ldDebitMax, ld_delta_Pref_AR, ld_delta_P_Reg_AR, ld_Rf_Module_f, ld_Cp));
                            lCOMETH_DataGroupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_AutoReglable(ld_Hauteur[1], ld_Somme_S_ouvrant, ldDebitMax, ld_delta_Pref_AR, ld_delta_P_Reg_AR, ld_Rf_Module_f, ld_Cp));
                            ld_Cp = lComoment.Get_Cp(ld_Hauteur_Moyenne, E_Facade_vent.facade_sous_le_vent, la_Ecrantegraphique, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            lCOMETH_DataGroupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_AutoReglable(ld_Hauteur[0], ld_Somme_S_ouvrant, ldDebitMax, ld_delta_Pref_AR, ld_delta_P_Reg_AR, ld_Rf_Module_f, ld_Cp));
                            lCOMETH_DataGroupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_AutoReglable(ld_Hauteur[1], ld_Somme_S_ouvrant, ldDebitMax, ld_delta_Pref_AR, ld_delta_P_Reg_AR, ld_Rf_Module_f, ld_Cp));
                        }
                    }
                }
            }
            else
            {
                // A single placement height at 0.92 of the zone height, capped at 3.0. A zone of
                // 2.5 gives 2.3; a zone of 8.0 that falls here because GetIHeberg returns 1 gives
                // 2.76.
                double ld_Hauteur = 0.92 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 3.0);

                double ld_Cp;
                Prepro_ventilation_Conventionnel lComoment = new Prepro_ventilation_Conventionnel();
                for (int i = 0; i < aRT_Data_Zone.Groupe_Collection.Count; i++)
                {
                    RT_Data_Groupe lRT_DataGroupe = aRT_Data_Zone.Groupe_Collection[i];
                    COMETH_Data_Groupe lCOMETH_DataGroupe = aZone.Groupe_Collection[i];

                    bool lIsEntree_de_Air = false;
                    double ld_Somme_S_ouvrant = 0.0;
                    double ld_Rf_Module_f = 0.0;
                    if (lRT_DataGroupe.Entree_Air_Collection != null)
                    {
                        var lEntree_Air_Fixe = new RT_Data_Entree_Air_Collection();
                        var lEntree_Air_AutoReg = new RT_Data_Entree_Air_Collection();

                        foreach (RT_Data_Entree_Air lEntree_Air in lRT_DataGroupe.Entree_Air_Collection)
                        {
                            if (lEntree_Air.Type_entree_air == E_Type_entree_air.Entree_air_fixe)
                                lEntree_Air_Fixe.Add(lEntree_Air);
                            // Two separate tests rather than else-if. The result is the same,
                            // because an inlet has only one type.
                            if (lEntree_Air.Type_entree_air == E_Type_entree_air.Entree_air_Autoreglable)
                                lEntree_Air_AutoReg.Add(lEntree_Air);
                        }
                        //Les entrées d'air fixe
                        foreach (RT_Data_Entree_Air lEntree_Air in lEntree_Air_Fixe)
                        {
                            lIsEntree_de_Air = true;
                            if (lEntree_Air.Module == 0)
                                throw (new InputDataException("Le module de l'entrée d'air ne peut pas être nul.", lEntree_Air, "Module"));
                            ld_Somme_S_ouvrant += lEntree_Air.Module;
                            ld_Rf_Module_f += lEntree_Air.R_f * lEntree_Air.Module;
                        }

                        if (lIsEntree_de_Air)
                        {
                            ld_Rf_Module_f /= ld_Somme_S_ouvrant;
                            // Half of the total module goes to each of the two objects: one
                            // windward, one leeward.
                            ld_Somme_S_ouvrant *= 0.5;

                            ld_Cp = lComoment.Get_Cp(ld_Hauteur_Moyenne, E_Facade_vent.facade_au_vent, la_Ecrantegraphique, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            lCOMETH_DataGroupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_Fixe(ld_Hauteur, ld_Somme_S_ouvrant, ld_Rf_Module_f, ld_Cp));
                            ld_Cp = lComoment.Get_Cp(ld_Hauteur_Moyenne, E_Facade_vent.facade_sous_le_vent, la_Ecrantegraphique, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            lCOMETH_DataGroupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_Fixe(ld_Hauteur, ld_Somme_S_ouvrant, ld_Rf_Module_f, ld_Cp));
                        }

                        lIsEntree_de_Air = false;
                        ld_Somme_S_ouvrant = 0.0;
                        ld_Rf_Module_f = 0.0;
                        double ldDebitMax = 0.0;
                        double ld_delta_Pref_AR = 0.0;
                        double ld_delta_P_Reg_AR = 0.0;

                        foreach (RT_Data_Entree_Air lEntree_Air in lEntree_Air_AutoReg)
                        {
                            lIsEntree_de_Air = true;
                            ld_Somme_S_ouvrant += lEntree_Air.Module_1;
                            ldDebitMax += lEntree_Air.Module_2;
                            ld_delta_Pref_AR = lEntree_Air.Delta_P1_AR;
                            ld_delta_P_Reg_AR = lEntree_Air.Delta_P2_AR;
                            ld_Rf_Module_f += lEntree_Air.R_f * lEntree_Air.Module_1;
                            // This branch rejects both a zero Module_1 and a zero Module_2, and
                            // reports both against the field name Debit_f.
                            if (lEntree_Air.Module_1 == 0.0)
                                throw (new InputDataException("Le module de l'entrée d'air ne peut pas être nul.", lEntree_Air, "Debit_f"));
                            if (lEntree_Air.Module_2 == 0.0)
                                throw (new InputDataException("Le module de l'entrée d'air ne peut pas être nul.", lEntree_Air, "Debit_f"));
                        }

                        if (lIsEntree_de_Air)
                        {
                            ld_Rf_Module_f /= ld_Somme_S_ouvrant;
                            // The maximum flow and the area are halved, one half for each façade
                            // object.
                            ldDebitMax *= 0.5;
                            ld_Somme_S_ouvrant *= 0.5;

                            ld_Cp = lComoment.Get_Cp(ld_Hauteur_Moyenne, E_Facade_vent.facade_au_vent, la_Ecrantegraphique, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            lCOMETH_DataGroupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_AutoReglable(ld_Hauteur, ld_Somme_S_ouvrant, ldDebitMax, ld_delta_Pref_AR, ld_delta_P_Reg_AR, ld_Rf_Module_f, ld_Cp));
                            ld_Cp = lComoment.Get_Cp(ld_Hauteur_Moyenne, E_Facade_vent.facade_sous_le_vent, la_Ecrantegraphique, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            lCOMETH_DataGroupe.Entree_Air_Collection.Add(new COMETH_Data_Entree_Air_AutoReglable(ld_Hauteur, ld_Somme_S_ouvrant, ldDebitMax, ld_delta_Pref_AR, ld_delta_P_Reg_AR, ld_Rf_Module_f, ld_Cp));
                        }
                    }
                }
            }
            // Returns the zone it was given, now holding the added inlet objects, not a copy.
            return aZone;
        }

        #endregion

        #region Convert_Data_Permea

        /// <summary>
        /// Adds permeability leaks to every group of the zone, matching RT groups by Index. Each
        /// group gets four wall leaks and, when the zone has a roof area, one roof leak. The
        /// permeability value may be replaced or scaled for a sensitivity study before it is
        /// converted to leak coefficients at 4 Pa. Unlike the inlet converter, the quarter and
        /// three-quarter heights are used whatever the zone height.
        /// </summary>
        internal COMETH_Data_Zone Convert_Data_Permea(RT_Data_Zone aRT_Data_Zone, COMETH_Data_Zone aZone, Typologie_Base aTypologie,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            double ld_Hauteur_Moyenne = aZone.Hauteur_Moyenne;
            var la_Ecrantegraphique = E_Ecrantage.Ouvert;

            // Cas 1 ou 3 niveaux. Le calcul du Cp se fait à la mi HSP
            double[] ld_Hauteur = new double[2];
            ld_Hauteur[0] = 0.25 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 15.0);
            ld_Hauteur[1] = 0.75 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 15.0);

            double ld_Cp;
            Prepro_ventilation_Conventionnel lComoment = new Prepro_ventilation_Conventionnel();
            // Permeability is treated as per hour and divided by 3600 to give a per-second value.
            double ld_Temps_s = 3600.0;
            // The factor is 0.25 / 3600, about 6.94e-5. The 0.25 spreads the wall leakage over the
            // four wall objects.
            double ld_Facteur =

            // Nouvelle formule avec la surface de l'enveloppe rapportée à la zone, l'inverse du temps
            0.25 / ld_Temps_s;

            foreach (COMETH_Data_Groupe lCOMETH_DataGroupe in aZone.Groupe_Collection)
            {
                // The RT group is looked up by the COMETH group's Index, not by position as in
                // Convert_Data_EA.
                RT_Data_Groupe lRT_DataGroupe = (RT_Data_Groupe)aRT_Data_Zone.Groupe_Collection.GetElementAtIndex(lCOMETH_DataGroupe.Index);
                double ld_Permeabilite = 0.0;
                //Tous les sujets ont une perméabilité saisie soit pour les groupes,
                //soit par défaut au niveau de la zone

                if (lRT_DataGroupe.Permeabilite.Valeur_Saisie_Defaut_Q4PaSurf != RT_Valeur_Saisie_Defaut.Valeur_Par_Defaut ||
                    aTypologie.Usage == RT_Usage.Maison_individuelle || aTypologie.Usage == RT_Usage.Bureaux)
                    ld_Permeabilite = lRT_DataGroupe.Permeabilite.Q4PaSurf;
                else
                    ld_Permeabilite = aTypologie.Q4PaSurf_Defaut();

                double ldTemp_permeabilite;
                // Sensitivity studies override the value: 0.2 for the MI study on a house, 0.6 for
                // the LC study on offices, and half the value for the tertiary study on other
                // usages. Any other combination keeps the value unchanged.
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Permea_MI &&
                    aRT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
                {
                    ldTemp_permeabilite = 0.2;
                }
                else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Permea_LC &&
                    aRT_Data_Zone.Usage == RT_Usage.Bureaux)
                {
                    ldTemp_permeabilite = 0.6;
                }
                else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Permea_Tertiaire &&
                    aRT_Data_Zone.Usage != RT_Usage.Bureaux && aRT_Data_Zone.Usage != RT_Usage.Maison_individuelle)
                {
                    ldTemp_permeabilite = 0.5 * ld_Permeabilite;
                }
                else
                {
                    ldTemp_permeabilite = ld_Permeabilite;
                }

                // The flow exponent is 2/3, so the divisor Math.Pow(4, 2/3) is about 2.52.
                double ld_n50 = 2.0 / 3.0;
                // Wall leak coefficient: permeability × 0.25 / 3600 × Af / 4^(2/3). With
                // permeability 0.6 and Af 100 this gives 0.6 × 100 × 0.25 / 3600 / 2.52 ≈ 0.00165.
                double ldQ4PaV = ldTemp_permeabilite * ld_Facteur * 
                    lCOMETH_DataGroupe.Af / Math.Pow(4.0, ld_n50);
                // Roof leak coefficient uses the group's At and is not quartered, since it feeds a
                // single object.
                double ldQ4Pa0 = ldTemp_permeabilite * lCOMETH_DataGroupe.At / ld_Temps_s / Math.Pow(4.0, ld_n50);

                // Sur les surfaces des murs
                ld_Cp = lComoment.Get_Cp(ld_Hauteur_Moyenne, E_Facade_vent.facade_au_vent, la_Ecrantegraphique, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                // The four wall leaks pair the low and high heights with the windward Cp, then
                // with the leeward Cp.
                lCOMETH_DataGroupe.Permeabilite_Collection.Add(new COMETH_Data_Permeabilite(ldQ4PaV, ld_Hauteur[0], ld_Cp, ld_n50));
                lCOMETH_DataGroupe.Permeabilite_Collection.Add(new COMETH_Data_Permeabilite(ldQ4PaV, ld_Hauteur[1], ld_Cp, ld_n50));
                ld_Cp = lComoment.Get_Cp(ld_Hauteur_Moyenne, E_Facade_vent.facade_sous_le_vent, la_Ecrantegraphique, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                lCOMETH_DataGroupe.Permeabilite_Collection.Add(new COMETH_Data_Permeabilite(ldQ4PaV, ld_Hauteur[0], ld_Cp, ld_n50));
                lCOMETH_DataGroupe.Permeabilite_Collection.Add(new COMETH_Data_Permeabilite(ldQ4PaV, ld_Hauteur[1], ld_Cp, ld_n50));

                // Sur les surfaces du plafond uniquement s'il y en a un !
                if (aZone.At_zone != 0)
                {
                    // A roof leak is added only when the zone-level At_zone is nonzero. It is
                    // placed at the full zone height and uses the roof Cp.
                    ld_Cp = lComoment.Get_Cp(ld_Hauteur_Moyenne, E_Facade_vent.facade_toiture80, la_Ecrantegraphique, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                    lCOMETH_DataGroupe.Permeabilite_Collection.Add(new COMETH_Data_Permeabilite(ldQ4Pa0, aRT_Data_Zone.Hauteur_Zone, ld_Cp, ld_n50));
                }
            }
            return aZone;
        }

        #endregion

        #region Convert_Data_Puits_Climatique

        /// <summary>
        /// Copies the climatic well geometry and settings into a new COMETH object. gm comes from a
        /// five-entry table indexed by the integer value of Type_Sol, so that value must be 0 to 4
        /// or the lookup throws IndexOutOfRangeException.
        /// </summary>
        internal COMETH_Data_Puits_Climatique Convert_Data_Puits_Climatique(RT_Data_Puits_Climatique a_RT_Data_Puits_Climatique)
        {
            COMETH_Data_Puits_Climatique result = new COMETH_Data_Puits_Climatique();
            double[] hconv = { 1.0, 0.9, 0.98, 1.04, 1.05 };
            result.Index = a_RT_Data_Puits_Climatique.Index;
            result.d_i = a_RT_Data_Puits_Climatique.d_i;
            result.e_p = a_RT_Data_Puits_Climatique.e_p;
            result.L = a_RT_Data_Puits_Climatique.L;
            result.Lamda_tube = a_RT_Data_Puits_Climatique.Lamda_tube;
            result.n_d = a_RT_Data_Puits_Climatique.n_d;
            result.gm = hconv[(int)a_RT_Data_Puits_Climatique.Type_Sol];
            result.Z = a_RT_Data_Puits_Climatique.Z;
            // Is_ByPassed receives the integer code of the management type, not a boolean.
            result.Is_ByPassed = (int)a_RT_Data_Puits_Climatique.Type_gest_PC;
            result.T_ext_bp_ete = a_RT_Data_Puits_Climatique.T_ext_bp_ete;
            result.T_ext_bp_hiver = a_RT_Data_Puits_Climatique.T_ext_bp_hiver;
            result.T_int_bp_ete = a_RT_Data_Puits_Climatique.T_int_bp_ete;
            result.T_int_bp_hiver = a_RT_Data_Puits_Climatique.T_int_bp_hiver;
            return result;
        }

        #endregion

        #region Convert_Data_Puits_Hydraulique

        /// <summary>
        /// Copies the hydraulic well data and uses the same five-entry Type_Sol table for gm. The
        /// four regulation thresholds are offsets from Theta_reg_base. Base 20,
        /// Delta_Theta_variable 2 and Delta_Theta_arret 1 give arret_2 20, arret_1 22, dem_1 21 and
        /// dem_2 23.
        /// </summary>
        internal COMETH_Data_Puits_Hydraulique Convert_Data_Puits_Hydraulique(RT_Data_Puits_Hydraulique a_RT_Data_Puits_Hydraulique)
        {
            COMETH_Data_Puits_Hydraulique result = new COMETH_Data_Puits_Hydraulique();
            double[] hconv = { 1.0, 0.9, 0.98, 1.04, 1.05 };
            result.Index = a_RT_Data_Puits_Hydraulique.Index;
            result.d_i = a_RT_Data_Puits_Hydraulique.d_i;
            result.e_p = a_RT_Data_Puits_Hydraulique.e_p;
            result.L = a_RT_Data_Puits_Hydraulique.L;
            result.Lamda_tube = a_RT_Data_Puits_Hydraulique.Lamda_tube;
            result.gm = hconv[(int)a_RT_Data_Puits_Hydraulique.Type_Sol];
            result.Z = a_RT_Data_Puits_Hydraulique.Z;
            result.Q_PH_max = a_RT_Data_Puits_Hydraulique.Q_PH_max;
            result.P_PH_max = a_RT_Data_Puits_Hydraulique.P_PH_max;
            result.Theta_arret_2 = a_RT_Data_Puits_Hydraulique.Theta_reg_base;
            // Arret_1 is offset by the variable delta only; dem_1 is offset by the stop delta
            // only.
            result.Theta_arret_1 = a_RT_Data_Puits_Hydraulique.Theta_reg_base + a_RT_Data_Puits_Hydraulique.Delta_Theta_variable;
            result.Theta_dem_1 = a_RT_Data_Puits_Hydraulique.Theta_reg_base + a_RT_Data_Puits_Hydraulique.Delta_Theta_arret;
            // dem_2 adds both deltas, so it is the highest of the four thresholds when both deltas
            // are positive.
            result.Theta_dem_2 = a_RT_Data_Puits_Hydraulique.Theta_reg_base + a_RT_Data_Puits_Hydraulique.Delta_Theta_arret + a_RT_Data_Puits_Hydraulique.Delta_Theta_variable;
            return result;
        }

        #endregion

        #region Convert_Data_Ventilation_Mecanique

        /// <summary>
        /// Chooses the ventilation model from the calculation mode. Modes B, E_Ete, E_CE1 and D get
        /// a fixed exchanger with Index 1 and Epsilon 0.5, without reading the RT ventilation
        /// input. Modes C, E_Hiver and D_CE1 delegate to Convert_Data_Ventilation_Mecanique_reel
        /// with the ventilation, typology, study and duct inputs. Any other mode raises
        /// NotImplementedException.
        /// </summary>
        internal COMETH_Data_Ventilation_Mecanique Convert_Data_Ventilation_Mecanique(RT_Data_Zone aDataZone, RT_Data_Ventilation_Mecanique a_RT_Data_Ven_Meca, Typologie_Base aTypologie_Base,
            E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT_Data_Bouche_Conduit_Collection aBouche_Conduit_Collection, COMETH_Data_Bouche_Conduit_Collection all_Bouche_Conduit_Collection)
        {
            COMETH_Data_Ventilation_Mecanique result = null;

            switch (a_Mode)
            {
                case E_Mode_de_calcul.CalculB:
                case E_Mode_de_calcul.CalculE_Ete:
                case E_Mode_de_calcul.CalculE_CE1:
                case E_Mode_de_calcul.CalculD:
                    {
                        // The casts are needed because result is declared as the base type while
                        // the fields being set belong to the exchanger type.
                        result = new COMETH_Data_Echangeur_BBIO();
                        ((COMETH_Data_Echangeur_BBIO)result).Index = 1;
                        ((COMETH_Data_Echangeur_BBIO)result).Epsilon = 0.5;
                        break;
                    }
                case E_Mode_de_calcul.CalculC:
                case E_Mode_de_calcul.CalculE_Hiver:
                case E_Mode_de_calcul.CalculD_CE1:
                {

                    // The mode and the sensitivity study type are passed on, so that converter can
                    // adjust its output to them.
                    result = Convert_Data_Ventilation_Mecanique_reel(a_RT_Data_Ven_Meca, aTypologie_Base, a_Mode,
                        aType_Etude_Sensibilite, aBouche_Conduit_Collection, all_Bouche_Conduit_Collection);

                    break;
                }
                default: throw new NotImplementedException();
            }
            return result;
        }

        #endregion

        #endregion
    }
}
