/*
 * Converts RT input records into COMETH engine data for photovoltaic inverters, aeration and
 * ventilation air terminals. The inverter conversion sets a rated power and fills a seven-point
 * efficiency curve. In Th_C modes, each aeration record becomes an aeration object plus an
 * extract/supply terminal pair with opposite-signed flows, all added to the group. The terminal
 * conversion sends Th_B modes to a single extract/supply pair sized by Calculate_Qv_Bbio and Th_C
 * modes to Convert_Data_Bouche_Conduit_Th_C. It then calls the climatisation incompatibility
 * handling and rejects a group that ends up with no hot or cold emitter.
 */
using System;
using System.Linq;
using COMETH.Moteur;
using COMETH.Data;
using COMETH.Data.Entree.Secu.Data_Zones;
using RE2020.Extensions;
using RE2020.Entree.Pv;
using Math_GARTARA;
using COMETH.Data.Entree.Pv.Data_Photovoltaique;
using RE2020.Typologie;
using RE2020.Entree.Bat;
using RE2020.Entree.Ven;
using RE2020.Extensions.Enums;
using COMETH.Data.Entree.Ven;
using COMETH.Data.Entree.Bat.Data_Groupe;
using COMETH.Data.Entree.Ven.Data_Aeration;
using COMETH.Data.Entree.Ven.Data_Bouche_Conduit;
using COMETH.Data.Entree.Ecs.Data_ECS;
using COMETH.Data.Entree.Ecs.Data_ECS_Installation;
using RE2020.Entree.Ecs;
using COMETH.Data.Entree.Ecs.Data_DiffECS;
using RE2020.Entree.Cli;
using COMETH.Data.Entree.Eclairage;
using COMETH.Data.Entree.Eclairage.Data_Zone_Eclairage;
using COMETH.Data.Entree.Generation;
using COMETH.Data.Entree.Emi;
using COMETH.Data.Entree.Emi.Data_Emetteur;
using COMETH.Data.Entree.Reseau.Data_Reseau;
using System.Security.AccessControl;

namespace RE2020.Prepro_RT
{
    internal partial class Prepro_RT_Service : COMETH_Objet
    {
        /// <summary>
        /// Builds a COMETH inverter from an RT inverter: Pac_Onduleur is either the declared value
        /// or a default derived from the attached PV collectors, Fm is fixed, and Rend_Onduleur
        /// gets seven (x, y) rows chosen by Type_CourbeRend.
        /// </summary>
        internal COMETH_Data_Onduleur_PV Convert_Data_Onduleur_PV(RT_Data_Onduleur_PV aRT_Data_Onduleur)
        {
            COMETH_Data_Onduleur_PV aComethData_Onduleur = new COMETH_Data_Onduleur_PV();
            COMETH_Math_GARTARA m= new COMETH_Math_GARTARA();
            // Running sum for the default power; it stays 0 when Capteur_PV_Collection is empty,
            // so the default Pac_Onduleur is then 0.
            double main_efficiencies= 0;
            // cas Data_Onduleur.Pac_Onduleur
            if (aRT_Data_Onduleur.Valeur_Declaree_Defaut_Pac_Onduleur == RT_Valeur_Declaree_Defaut.Declaree)
                   aComethData_Onduleur.Pac_Onduleur = aRT_Data_Onduleur.Pac_Onduleur;
            else
            {
                // Each collector entry adds 0.8 × count × Pc; for example, 10 panels at Pc 0.3
                // plus 5 at Pc 0.25 give 2.4 + 1.0 = 3.4.
                foreach (RT_Data_Capteur_PV c in aRT_Data_Onduleur.Capteur_PV_Collection)
                    main_efficiencies += 0.8*c.Nb_capteurs_PV*c.Pc ;
                aComethData_Onduleur.Pac_Onduleur = main_efficiencies ;

            }
            // Set after the power branch, so Fm is 0.97 whether the power was declared or
            // defaulted.
            aComethData_Onduleur.Fm = 0.97;

            //cas Data_Onduleur.Rend_Onduleur
            switch (aRT_Data_Onduleur.Type_CourbeRend)
            {
                // Fixed curve: y rises linearly from 0 at x = 0 to 0.9 at x = 0.25 (0.225 at 0.05,
                // 0.45 at 0.1), then stays at 0.9 up to x = 1.
                case E_choix_Courbe_Rend.Forfaitaire:
                    aComethData_Onduleur.Rend_Onduleur[0, 0] = 0; aComethData_Onduleur.Rend_Onduleur[0, 1] = 0;
                    aComethData_Onduleur.Rend_Onduleur[1, 0] = 0.05; aComethData_Onduleur.Rend_Onduleur[1, 1] = 0.225;
                    aComethData_Onduleur.Rend_Onduleur[2, 0] = 0.1; aComethData_Onduleur.Rend_Onduleur[2, 1] = 0.45;
                    aComethData_Onduleur.Rend_Onduleur[3, 0] = 0.25; aComethData_Onduleur.Rend_Onduleur[3, 1] = 0.9;
                    aComethData_Onduleur.Rend_Onduleur[4, 0] = 0.5; aComethData_Onduleur.Rend_Onduleur[4, 1] = 0.9;
                    aComethData_Onduleur.Rend_Onduleur[5, 0] = 0.75; aComethData_Onduleur.Rend_Onduleur[5, 1] = 0.9;
                    aComethData_Onduleur.Rend_Onduleur[6, 0] = 1; aComethData_Onduleur.Rend_Onduleur[6, 1] = 0.9;
                    break;
                // The user value n_EU is held from x = 0.25 to 1; the two low points come from
                // Calcul_PointY_Courbe with (0, 0), 0.2 and n_EU as arguments, evaluated at 0.05
                // and 0.1.
                case E_choix_Courbe_Rend.RendBase:
                    aComethData_Onduleur.Rend_Onduleur[0, 0] = 0; aComethData_Onduleur.Rend_Onduleur[0, 1] = 0;
                    aComethData_Onduleur.Rend_Onduleur[1, 0] = 0.05; aComethData_Onduleur.Rend_Onduleur[1, 1] = m.Calcul_PointY_Courbe(0.0, 0.0, 0.2, aRT_Data_Onduleur.n_EU, 0.05);
                    aComethData_Onduleur.Rend_Onduleur[2, 0] = 0.1; aComethData_Onduleur.Rend_Onduleur[2, 1] = m.Calcul_PointY_Courbe(0.0, 0.0, 0.2, aRT_Data_Onduleur.n_EU, 0.1);
                    aComethData_Onduleur.Rend_Onduleur[3, 0] = 0.25; aComethData_Onduleur.Rend_Onduleur[3, 1] = aRT_Data_Onduleur.n_EU;
                    aComethData_Onduleur.Rend_Onduleur[4, 0] = 0.5; aComethData_Onduleur.Rend_Onduleur[4, 1] = aRT_Data_Onduleur.n_EU;
                    aComethData_Onduleur.Rend_Onduleur[5, 0] = 0.75; aComethData_Onduleur.Rend_Onduleur[5, 1] = aRT_Data_Onduleur.n_EU;
                    aComethData_Onduleur.Rend_Onduleur[6, 0] = 1; aComethData_Onduleur.Rend_Onduleur[6, 1] = aRT_Data_Onduleur.n_EU;
                                               
                    break;
                // Uses the first six entries of ValeurRefCourbe in order for x = 0.05 … 1, so that
                // array needs at least six values; the origin row stays (0, 0).
                case E_choix_Courbe_Rend.Constructeur:
                    aComethData_Onduleur.Rend_Onduleur[0, 0] = 0; aComethData_Onduleur.Rend_Onduleur[0, 1] = 0;
                    aComethData_Onduleur.Rend_Onduleur[1, 0] = 0.05; aComethData_Onduleur.Rend_Onduleur[1, 1]= aRT_Data_Onduleur.ValeurRefCourbe[0];
                    aComethData_Onduleur.Rend_Onduleur[2, 0] = 0.1; aComethData_Onduleur.Rend_Onduleur[2, 1] = aRT_Data_Onduleur.ValeurRefCourbe[1];
                    aComethData_Onduleur.Rend_Onduleur[3, 0] = 0.25; aComethData_Onduleur.Rend_Onduleur[3, 1] = aRT_Data_Onduleur.ValeurRefCourbe[2];
                    aComethData_Onduleur.Rend_Onduleur[4, 0] = 0.5; aComethData_Onduleur.Rend_Onduleur[4, 1] = aRT_Data_Onduleur.ValeurRefCourbe[3];
                    aComethData_Onduleur.Rend_Onduleur[5, 0] = 0.75; aComethData_Onduleur.Rend_Onduleur[5, 1] = aRT_Data_Onduleur.ValeurRefCourbe[4];
                    aComethData_Onduleur.Rend_Onduleur[6, 0] = 1; aComethData_Onduleur.Rend_Onduleur[6, 1] = aRT_Data_Onduleur.ValeurRefCourbe[5];
                                               
                    break;
                // Any other curve choice gets the same rows as Forfaitaire.
                default:
                    aComethData_Onduleur.Rend_Onduleur[0, 0] = 0; aComethData_Onduleur.Rend_Onduleur[0, 1] = 0;
                    aComethData_Onduleur.Rend_Onduleur[1, 0] = 0.05; aComethData_Onduleur.Rend_Onduleur[1, 1] = 0.225;
                    aComethData_Onduleur.Rend_Onduleur[2, 0] = 0.1; aComethData_Onduleur.Rend_Onduleur[2, 1] = 0.45;
                    aComethData_Onduleur.Rend_Onduleur[3, 0] = 0.25; aComethData_Onduleur.Rend_Onduleur[3, 1] = 0.9;
                    aComethData_Onduleur.Rend_Onduleur[4, 0] = 0.5; aComethData_Onduleur.Rend_Onduleur[4, 1] = 0.9;
                    aComethData_Onduleur.Rend_Onduleur[5, 0] = 0.75; aComethData_Onduleur.Rend_Onduleur[5, 1] = 0.9;
                    aComethData_Onduleur.Rend_Onduleur[6, 0] = 1; aComethData_Onduleur.Rend_Onduleur[6, 1] = 0.9;
                    break;
            }

            return aComethData_Onduleur;
        }
        internal COMETH_Data_PV_install Convert_Data_PV_install(RT_Data_PV_install aRT_Data_PV_install)
        {
            COMETH_Data_PV_install aComethData_PV_install = new COMETH_Data_PV_install();
            
            return aComethData_PV_install;
        }

        /// <summary>
        /// Only acts in the three Th_C modes; in every other mode the group is left unchanged. For
        /// each RT aeration record it appends one COMETH aeration and one extract plus one supply
        /// terminal, all three carrying the record's Index so they can be matched later.
        /// </summary>
        internal void Convert_Data_Aeration(RT_Data_Zone aDataZone, RT_Data_Groupe a_RT_Data_Groupe, ref COMETH_Data_Groupe aComethData_Groupe, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode)
        {
            if (a_Mode == E_Mode_de_calcul.Th_C || a_Mode == E_Mode_de_calcul.RepartitionEnergie_Th_C || a_Mode == E_Mode_de_calcul.Empreinte_Carbone_Th_C)
            {
                // Divisor that turns the m3/h input flows into m3/s.
                double seconds_converter = 3600.0;
                foreach (RT_Data_Aeration rT_Data_Aeration in a_RT_Data_Groupe.Aeration_Collection)
                {
                    COMETH_Data_Aeration aComethData_Aeration = new COMETH_Data_Aeration();
                    aComethData_Aeration.Espace_Tampon_Id = rT_Data_Aeration.Id_Et;

                    double h_sem = 168;
                    double h_occ = 7;
                    // Index 0 holds the unoccupied flow and index 1 the occupied flow; the
                    // terminal assignments below rely on this order.
                    double[] Qv_sym = new double[2];// QV mécanique systématique sur le groupe de zones
                    double coef_CONV = 0;

                    coef_CONV = 1.7; // 17/10/2022 Article 3 - DEC 822. Rp du 11/02/24  CTB_9602
                                     //06/08/2024 :  USD_7506 ‐ Modification de la constante de conversion des piétons en m3 pour bureau et salle de réunion

                    if (!(aTypologie_Base is Typologie_Residentiel))
                    {
                        // Non-residential case uses the declared flows directly, scaled by 1.7;
                        // for example, Qv_occ = 360 gives 1.7 × 360 / 3600 = 0.17 m3/s.
                        Qv_sym[0] = coef_CONV * rT_Data_Aeration.Qv_inocc / seconds_converter;//m3/s
                        Qv_sym[1] = coef_CONV * rT_Data_Aeration.Qv_occ / seconds_converter;
                    }
                    else
                    {
                        // Residential case takes a time-weighted mean: h_occ hours at Qv_pointe
                        // and h_sem − h_occ hours at Qv_base. For example, Qv_pointe = 100 and
                        // Qv_base = 30 give (700 + 4830) / 168 ≈ 32.92, then × 1.7 / 3600 ≈
                        // 0.01554 m3/s, used for both indices.
                        Qv_sym[0] = coef_CONV * ((rT_Data_Aeration.Qv_pointe * h_occ + rT_Data_Aeration.Qv_base * (h_sem - h_occ)) / h_sem) / seconds_converter;
                        Qv_sym[1] = Qv_sym[0];
                    }

                    COMETH_Data_Bouche_Conduit_Soufflage aMecanique_Soufflage = new COMETH_Data_Bouche_Conduit_Soufflage();
                    COMETH_Data_Bouche_Conduit_Repris aMecanique_Repris = new COMETH_Data_Bouche_Conduit_Repris();

                    // The extract side stores the same magnitudes negated, so the pair carries
                    // equal and opposite flows; leakage flows are set to zero on both sides.
                    aMecanique_Repris.Qv_rep_dep_occ = -Qv_sym[1];
                    aMecanique_Repris.Qv_rep_dep_inocc = -Qv_sym[0];
                    aMecanique_Repris.Qv_rep_fuites = 0;

                    aMecanique_Soufflage.Qv_souf_dep_occ = Qv_sym[1];
                    aMecanique_Soufflage.Qv_souf_dep_inocc = Qv_sym[0];
                    aMecanique_Soufflage.Qv_souf_fuites = 0;

                    // The same Index is written on the aeration and on both terminals; the
                    // collections are then extended in the order aeration, extract, supply.
                    aComethData_Aeration.Index = rT_Data_Aeration.Index;
                    aMecanique_Repris.Index_Aeration = rT_Data_Aeration.Index;
                    aMecanique_Soufflage.Index_Aeration = rT_Data_Aeration.Index;
                    aComethData_Groupe.Aeration_Collection.Add(aComethData_Aeration);
                    aComethData_Groupe.Bouche_Conduit_Collection.Add(aMecanique_Repris);
                    aComethData_Groupe.Bouche_Conduit_Collection.Add(aMecanique_Soufflage);
                }
            }
        }

        /// <summary>
        /// Chooses the Th_B or Th_C terminal conversion from the calculation mode and throws
        /// NotSupportedException for any other mode. After that, it runs the climatisation
        /// incompatibility handling and throws InputDataException if both the cold and the hot
        /// emitter collections of the COMETH group are empty, so that check sees the group as the
        /// earlier steps left it.
        /// </summary>
        internal void Convert_Data_Bouche_Conduit(RT_Data_Zone aDataZone, RT_Data_Groupe aRT_Groupe, COMETH_Data_Groupe aData_Groupe, RT_Data_Ventilation_Mecanique_Collection aVentilation_Mecanique_Collection, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Four modes count as Th_B here; the Th_C list below matches the modes accepted by
            // Convert_Data_Aeration.
            if ( a_Mode == E_Mode_de_calcul.Th_B || a_Mode == E_Mode_de_calcul.AjustementBesoins_Th_B || a_Mode== E_Mode_de_calcul.RepartitionEnergie_Th_B || a_Mode == E_Mode_de_calcul.Empreinte_Carbone_Th_B)
            {
                Convert_Data_Bouche_Conduit_Th_B(aDataZone, aRT_Groupe, aData_Groupe, aVentilation_Mecanique_Collection, aTypologie_Base, a_Mode, aType_Etude_Sensibilite);
            }
            else if (a_Mode == E_Mode_de_calcul.Th_C || a_Mode == E_Mode_de_calcul.RepartitionEnergie_Th_C || a_Mode == E_Mode_de_calcul.Empreinte_Carbone_Th_C)
            {
                // Receives the same arguments as the Th_B variant.
                Convert_Data_Bouche_Conduit_Th_C(aDataZone, aRT_Groupe, aData_Groupe, aVentilation_Mecanique_Collection, aTypologie_Base, a_Mode, aType_Etude_Sensibilite);
            }
            else
            { throw new NotSupportedException("Mode de calcul non supporté"); }

            // Gestion des incompatibilités Clim/Non clim
            Gestion_des_systemes_incompatibles_avec_la_climatisation(aRT_Groupe, aData_Groupe);

            // Vérification si au moins un émetteur chaud ou demande froid est présente
            if (aData_Groupe.Emetteur_Froid_Collection.Count == 0 && aData_Groupe.Emetteur_Chaud_Collection.Count == 0) throw new InputDataException("Un groupe doit être muni d'au moins un émetteur connecté à une génération.");
        }
        // -------------------------------------------------------
        private void Convert_Data_Bouche_Conduit_Th_B(RT_Data_Zone aDataZone, RT_Data_Groupe aRT_Groupe, COMETH_Data_Groupe aData_Groupe, RT_Data_Ventilation_Mecanique_Collection aVentilation_Mecanique_Collection, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Th_B variant: adds exactly one extract terminal (Index 1) and one supply terminal
            // (Index 2), both tied to mechanical system 1. The flows come from Calculate_Qv_Bbio:
            // index 0 goes to the unoccupied fields and index 1 to the occupied fields, with the
            // extract side negated.
            double[] Qv_Bbio = new double[2];// QV mécanique systématique sur le groupe de zones

            // ---- Calcul des Débits pour Bbio Ventilation ----
            COMETH_Data_Bouche_Conduit_Repris aMecanique_Repris = new COMETH_Data_Bouche_Conduit_Repris();
            COMETH_Data_Bouche_Conduit_Soufflage aMecanique_Soufflage = new COMETH_Data_Bouche_Conduit_Soufflage();
            // The array from Calculate_Qv_Bbio replaces the one allocated above.
            Qv_Bbio = Calculate_Qv_Bbio(aRT_Groupe, aDataZone.Usage);
            aMecanique_Repris.Qv_rep_dep_occ = -Qv_Bbio[1];
            aMecanique_Repris.Qv_rep_dep_inocc = -Qv_Bbio[0];
            aMecanique_Soufflage.Qv_souf_dep_occ = Qv_Bbio[1];
            aMecanique_Soufflage.Qv_souf_dep_inocc = Qv_Bbio[0];
            aMecanique_Repris.Index = 1;
            aMecanique_Soufflage.Index = 2;
            aMecanique_Repris.Index_Systeme_Mecanique = 1;
            aMecanique_Soufflage.Index_Systeme_Mecanique = 1;
            aData_Groupe.Bouche_Conduit_Collection.Add(aMecanique_Repris);
            aData_Groupe.Bouche_Conduit_Collection.Add(aMecanique_Soufflage);

        }
        
        /// <summary>
        /// Returns {unoccupied, occupied} flows for the group, both divided by ConvToM3S before
        /// returning. Three usages are computed from the group area SU. Index 0 is max(60,
        /// coefficient × SU) and index 1 is a per-SU rate × SU. Every other usage copies the
        /// group's Qv_inocc_BBIO and Qv_occ_BBIO.
        /// </summary>
        private double[] Calculate_Qv_Bbio(RT_Data_Groupe aRT_Groupe, RT_Usage aDataZoneUsage)
        {

            double[] Qv_Bbio = new double[2];// QV mécanique systématique sur le groupe de zones
            // Offices: with SU = 100, index 0 = max(60, 42) = 60 and index 1 = 400. With SU = 200,
            // index 0 = 84 and index 1 = 800, all before the ConvToM3S division.
            if (aDataZoneUsage == RT_Usage.Bureaux)
            {
                double qvbruteBBIOinocc = 4.0; // m3/h
                double qs = 60.0; // m3/h
                double coefqhs = 0.42; // m3/h
                Qv_Bbio[0] = Math.Max(qs, coefqhs * aRT_Groupe.SU);
                Qv_Bbio[1] = qvbruteBBIOinocc * aRT_Groupe.SU;
            }
            // 17/10/2022 Article 3 - DEC 822. Rp du 11/02/24  CTB_9602
            else if (aDataZoneUsage == RT_Usage.EnseignementPrimaireEtMaternelle)
            {
                double qvbruteBBIOinocc = 7.2;
                double qs = 60.0; // m3/h
                double coefqhs = 0.38; // m3/h
                Qv_Bbio[0] = Math.Max(qs, coefqhs * aRT_Groupe.SU);
                Qv_Bbio[1] = qvbruteBBIOinocc * aRT_Groupe.SU;
            }

            // 06/08/2024 :  USD_7506 ‐ Modification de la constante de conversion des piétons en m3 pour bureau et salle de réunion
            else if (aDataZoneUsage == RT_Usage.SallesDeReunionEtDeConferences)
            {
                double qvbruteBBIOinocc = 4.7;
                double qs = 60.0; // m3/h
                double coefqhs = 0.38; // m3/h
                Qv_Bbio[0] = Math.Max(qs, coefqhs * aRT_Groupe.SU);
                Qv_Bbio[1] = qvbruteBBIOinocc * aRT_Groupe.SU;
            }
            else
            {
                // These group values go through the same ConvToM3S division as the computed
                // usages.
                Qv_Bbio[0] = aRT_Groupe.Qv_inocc_BBIO;
                Qv_Bbio[1] = aRT_Groupe.Qv_occ_BBIO;
            }
            // Applied once to both entries on every branch.
            Qv_Bbio[0] = Qv_Bbio[0] / ConvToM3S;
            Qv_Bbio[1] = Qv_Bbio[1] / ConvToM3S;
            return Qv_Bbio;
        }
    }
}
