/*
 * Converts regulatory ventilation input records into the simulation engine's ventilation objects,
 * and provides a few pre-processing helpers. The double-flow conversion copies the unit's fields
 * and derives a capped heat-exchanger efficiency and, for residential typologies, weekly-weighted
 * fan powers. The natural and hybrid conversion works per mechanical assistance system. It finds
 * every duct in the zone linked to that system and converts each one through the per-duct method,
 * which validates the regulation tables and computes flows, areas and heights. It then copies the
 * system's regulation vectors, power matrix and schedule. The remaining helpers flag accommodation
 * typologies and set reference solar factors from the global climate zone.
 */
using System;
using RE2020.Core;
using RE2020.Core.Engine;
using RE2020.Services.Simu;
using RE2020.Services.Typologie;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;

namespace RE2020.Services.PreProcessing
{
    internal partial class Prepro_RT_Service : COMETH_Objet
    {
        /// <summary>
        /// ConvToM3S
        /// </summary>
        private double ConvToM3S = 3600.0;


        /// <summary>
        /// Builds one double-flow record from the input unit, in four steps: reject an invalid
        /// surventilation setting, derive the exchanger efficiency, copy the fields, then, for
        /// residential typologies only, compute weekly-weighted fan powers from the bouche
        /// regulation types.
        /// </summary>
        internal COMETH_Data_Ventilation_Mecanique Convert_Data_Ventilation_Mecanique(RT_Data_Zone aDataZone, IRT_Data_Double_Flux a_RT_Data_Ven_Meca,
            Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT_Data_Bouche_Conduit_Collection aBouche_Conduit_Collection, COMETH_Data_Bouche_Conduit_Collection all_Bouche_Conduit_Collection)
        {
            // The object is created as the double-flow subtype, so every cast below resolves to
            // this same instance and never yields null.
            COMETH_Data_Ventilation_Mecanique data_Ventilation_Mecanique = new COMETH_Data_VMC_Double_Flux();
            // This check runs before any field is copied. Surventilation synchronised with the
            // climatic well is refused when no night-cooling function is declared.
            if (a_RT_Data_Ven_Meca.Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits && a_RT_Data_Ven_Meca.Is_Raf_noc == RT_Type_Rafnoc.Pas_de_Fonction_Rafnoc)
                throw new Exception("La synchronisation entre passage dans le puits climatique et surventilation mécanique nécessite la présence d'une fonction de rafraichissement par surventilation mécanique.");

            data_Ventilation_Mecanique.Index = a_RT_Data_Ven_Meca.Index;
            data_Ventilation_Mecanique.Name = a_RT_Data_Ven_Meca.Name;
            // The entered efficiency is multiplied by the factor at the certificate enum's integer
            // value: index 0 gives 0.8, 1 gives 0.9 and 2 gives 1. For example, 0.85 at index 1
            // gives 0.765. An enum value outside 0–2 throws IndexOutOfRangeException.
            double[] coeff_PointDef = [0.8, 0.9, 1];
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Epsilon = a_RT_Data_Ven_Meca.Epsilon * coeff_PointDef[(int)a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur];

            // A declared, uncertified efficiency is also capped at 0.5, so 0.765 becomes 0.5 while
            // 0.4 stays 0.4.
            if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Declaree)
            {
                var cehn_efficace_no_certif = 0.5;
                (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Epsilon = Math.Min(cehn_efficace_no_certif, (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Epsilon);

            }
            // Dossier DTR 36.2 - Défi tertiaire.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Amelio)
            {
                (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Epsilon *= 1.15;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Penal)
            {
                (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Epsilon *= 0.85;
            }

            // The sensitivity scaling above can push the efficiency past 1, for example 0.9 × 1.15
            // = 1.035, so it is clamped to 1. No lower bound is applied.
            if ((data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Epsilon > 1)
                (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Epsilon = 1;

            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == RT_Oui_Non.Oui;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Id_Puits_Hydraulique = a_RT_Data_Ven_Meca.Id_Puits_Hydraulique;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Type_eff_echangeur = a_RT_Data_Ven_Meca.Type_eff_echangeur;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Pch = a_RT_Data_Ven_Meca.Pch;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Pfr = a_RT_Data_Ven_Meca.Pfr;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Synchro_Surventil_Puits = a_RT_Data_Ven_Meca.Synchro_Surventil_Puits;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).UA = a_RT_Data_Ven_Meca.UA;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Type_Ventilation_Mecanique = RT_Type_Ven_Meca.VMC_Double_Flux;

            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Efficacite_Echangeur_saisie = a_RT_Data_Ven_Meca.Epsilon;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Certificat_Efficacite_Echangeur = a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur;

            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Pvent_base_rep = a_RT_Data_Ven_Meca.Pvent_base_rep;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Pvent_base_souf = a_RT_Data_Ven_Meca.Pvent_base_souf;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Pvent_pointe_rep = a_RT_Data_Ven_Meca.Pvent_pointe_rep;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Pvent_pointe_souf = a_RT_Data_Ven_Meca.Pvent_pointe_souf;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Pvent_occ_rep = a_RT_Data_Ven_Meca.Pvent_base_rep;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Pvent_occ_souf = a_RT_Data_Ven_Meca.Pvent_base_souf;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Pvent_inocc_rep = a_RT_Data_Ven_Meca.Pvent_pointe_rep;
            (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Pvent_inocc_souf = a_RT_Data_Ven_Meca.Pvent_pointe_souf;

            // Peak power is weighted by peak hours and base power by the remaining hours, over a
            // 168-hour week. The occupied and unoccupied fields receive the same value.
            if (aTypologie_Base is Typologie_Residentiel)
            {
                // Hours in a week, used as the divisor of the weighted mean.
                var beginBesh = 168.0;
                // Weekly peak hours indexed by the integer value of Type_Regul_Res: 0 gives 14 and
                // 1 gives 7. Any other value throws.
                var deltaBeshPointe = new double[] { 14, 7 };
                // The maximum is seeded from element 0, so the bouche collection must hold at
                // least one entry. Visiting element 0 again in the loop does not change the
                // maximum.
                double maxBesh = deltaBeshPointe[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];// En Bréviaire, dans le fichier Constantes.dat, il est noté DELTA_BESH = 14., sauf cas spécifiques du prétraitement.
                foreach (RT_Data_Bouche_Conduit item in aBouche_Conduit_Collection)
                {
                    // The longest peak duration among all bouches wins, so a mix of 14 and 7 gives
                    // 14.
                    maxBesh = Math.Max(deltaBeshPointe[(int)item.Type_Regul_Res], maxBesh);
                }
                // Example: maxBesh 14 leaves 154 base hours. A peak power of 30 and a base power
                // of 20 then give (30×14 + 20×154)/168 = 3500/168 ≈ 20.83.
                var avgBesh = (168.0 - maxBesh); // normalement ça donne 154 pour la majorité des cas.

                (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Pventinocc_rep = (a_RT_Data_Ven_Meca.Pvent_pointe_rep * maxBesh + a_RT_Data_Ven_Meca.Pvent_base_rep * avgBesh) / beginBesh;
                (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Pventocc_rep = (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Pventinocc_rep;
                (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Pventinocc_souf = (a_RT_Data_Ven_Meca.Pvent_pointe_souf * maxBesh + a_RT_Data_Ven_Meca.Pvent_base_souf * avgBesh) / beginBesh;
                (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Pventocc_souf = (data_Ventilation_Mecanique as COMETH_Data_VMC_Double_Flux).Pventinocc_souf;
            }

            // The night-cooling enum is stored as its integer value.
            data_Ventilation_Mecanique.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Raf_noc;
            // CopyTo writes into the arrays the new object already owns. Each destination must be
            // at least as long as its source, or an ArgumentException is thrown.
            a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(data_Ventilation_Mecanique.Param_Rafnoc_Ete, 0);
            a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(data_Ventilation_Mecanique.Param_Rafnoc_MiSaison, 0);
            data_Ventilation_Mecanique.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
            data_Ventilation_Mecanique.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;

            // The return type is the base ventilation type, but the instance is always the
            // double-flow subtype built above.
            return data_Ventilation_Mecanique;
        }


        /// <summary>
        /// Builds the natural or hybrid ventilation record for one mechanical assistance system. It
        /// scans every group of the zone for ducts whose Id_Systeme_Mecanique equals this system's
        /// Index and converts each one. It then requires a single ventilation type among them and
        /// copies the regulation vectors, power matrix and assistance schedule.
        /// </summary>
        internal COMETH_Data_Ventilation_Naturelle_Hybride Convert_Data_Ventilation_Naturelle_Hybride(RT_Data_Ventilation_Mecanique a_RT_Data_Ventilation_Mecanique, RT_Data_Zone aRT_Data_Zone, Typologie_Base aTypologie_Base, double aHauteurZone)
        {
            var aRes_Data_Ventilation_Naturelle_Hybride = new COMETH_Data_Ventilation_Naturelle_Hybride();
            aRes_Data_Ventilation_Naturelle_Hybride.Index = a_RT_Data_Ventilation_Mecanique.Index;
            // Holds one type entry per matched duct, in scan order, for the uniformity check
            // below.
            List<E_Type_Ventilation_NatHyb> aVentilationMeca = new List<E_Type_Ventilation_NatHyb>(0);
            // Each duct's group Index is passed to the converter, so every converted duct records
            // the group it came from.
            foreach (RT_Data_Groupe groupe in aRT_Data_Zone.Groupe_Collection)
            {

                foreach (RT_Data_Ventilation_Naturelle_Hybride aRT_Data_Ventilation_Naturelle_Hybride in groupe.Ventilation_Naturelle_Hybride_Collection)
                {
                    if (aRT_Data_Ventilation_Naturelle_Hybride.Id_Systeme_Mecanique == a_RT_Data_Ventilation_Mecanique.Index)
                    {
                        // Each duct is converted before the uniformity check, so a duct-level
                        // InputDataException surfaces before a type-mix error.
                        aRes_Data_Ventilation_Naturelle_Hybride.Conduit_Ventilation_Naturelle_Hybride_Collection.Add(Convert_Dat_Ventilation_Naturelle_Hybridea(aRT_Data_Ventilation_Naturelle_Hybride, a_RT_Data_Ventilation_Mecanique, aTypologie_Base, groupe.Index, aHauteurZone));
                        // The type is collected only for ducts linked to this mechanical system,
                        // so the uniformity check below covers those ducts.
                        aVentilationMeca.Add(aRT_Data_Ventilation_Naturelle_Hybride.id_type_vent);
                    }
                }
            }
            // With no matched ducts the loop does nothing, and id_type_vent keeps its default
            // value.
            foreach (var typevent in aVentilationMeca)
            {
                if (typevent != aVentilationMeca[0])
                {
                    throw new InputDataException("Des ventilations naturelles assistées et non assistée sont raccordées à la même ventilation mécanique. Ceci est impossible, elles doivent toutes être du même type", a_RT_Data_Ventilation_Mecanique);
                }
            }
            // Element 0 is read only when at least one duct is linked to this system. The check
            // above compares every type with the first, so any mix of types throws before this
            // point.
            if (aVentilationMeca.Count > 0)
                aRes_Data_Ventilation_Naturelle_Hybride.id_type_vent = aVentilationMeca[0];
            // The result arrays are sized from the lengths of the two regulation vectors before
            // the copies below, because CopyTo needs destinations at least that long.
            aRes_Data_Ventilation_Naturelle_Hybride.DimArrays(a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length, a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length);
            a_RT_Data_Ventilation_Mecanique.V_vent_reg.CopyTo(aRes_Data_Ventilation_Naturelle_Hybride.V_vent_reg, 0);
            a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.CopyTo(aRes_Data_Ventilation_Naturelle_Hybride.Theta_ext_reg, 0);
            // Pvent is a two-dimensional matrix, and Length is its total element count, so
            // Array.Copy copies every element in row-major order.
            Array.Copy(a_RT_Data_Ventilation_Mecanique.Pvent, aRes_Data_Ventilation_Naturelle_Hybride.Pvent,
                a_RT_Data_Ventilation_Mecanique.Pvent.Length);
            aRes_Data_Ventilation_Naturelle_Hybride.Pvent_pointe = a_RT_Data_Ventilation_Mecanique.Pvent_pointe;//J'ai supprimé le facteur 1.1 car il a déjà été pris en compte dans l'eguide lors de l'import xml
            // Element 0 of each vector is taken as the switching threshold. The per-duct converter
            // checks that these vectors are non-empty only for hybrid ducts, so an empty vector on
            // a system without hybrid ducts throws IndexOutOfRangeException here.
            aRes_Data_Ventilation_Naturelle_Hybride.Theta_hyb = a_RT_Data_Ventilation_Mecanique.Theta_ext_reg[0];
            aRes_Data_Ventilation_Naturelle_Hybride.V_vent_hyb = a_RT_Data_Ventilation_Mecanique.V_vent_reg[0];

            // The assistance hours H_gd are copied from the input only when the schedule origin is
            // Avis_Technique.
            if (a_RT_Data_Ventilation_Mecanique.Origine_Horaire == E_Origine_Horaires_Ven_Hyb.Avis_Technique)
            {
                a_RT_Data_Ventilation_Mecanique.H_gd.CopyTo(aRes_Data_Ventilation_Naturelle_Hybride.H_gd, 0);
            }
            else if (a_RT_Data_Ventilation_Mecanique.Origine_Horaire == E_Origine_Horaires_Ven_Hyb.Avis_Technique)
            {
                if (aTypologie_Base is Typologie_Maison_Individuelle)
                {
                    aRes_Data_Ventilation_Naturelle_Hybride.H_gd[0] = 11;
                    aRes_Data_Ventilation_Naturelle_Hybride.H_gd[1] = 12;
                    aRes_Data_Ventilation_Naturelle_Hybride.H_gd[2] = 18;
                    aRes_Data_Ventilation_Naturelle_Hybride.H_gd[3] = 19;
                }
                else
                {
                    aRes_Data_Ventilation_Naturelle_Hybride.H_gd[0] = 11;
                    aRes_Data_Ventilation_Naturelle_Hybride.H_gd[1] = 13;
                    aRes_Data_Ventilation_Naturelle_Hybride.H_gd[2] = 18;
                    aRes_Data_Ventilation_Naturelle_Hybride.H_gd[3] = 20;
                }
            }
            else
            {
                // This line is reached for every schedule origin other than Avis_Technique.
                throw new InputDataException("Origine horaire de la gestion de l'assistance mécanique inconnue", a_RT_Data_Ventilation_Mecanique, nameof(a_RT_Data_Ventilation_Mecanique.Origine_Horaire));
            }

            return aRes_Data_Ventilation_Naturelle_Hybride;
        }

        /// <summary>
        /// Converts one natural or hybrid duct. It accepts residential typologies only, sets the
        /// default weekly assistance hours and copies the duct fields. It resolves the loss and
        /// sealing coefficients from tables, validates the velocity table and sets the driving
        /// height. Hybrid ducts are then validated against their mechanical system and given flow
        /// terms, and fixed bouches get an equivalent area and reference flows.
        /// </summary>
        internal COMETH_Data_Conduit_Ventilation_Naturelle_Hybride Convert_Dat_Ventilation_Naturelle_Hybridea(RT_Data_Ventilation_Naturelle_Hybride aRT_Data_Ventilation_Naturelle_Hybride, RT_Data_Ventilation_Mecanique a_RT_Data_Ventilation_Mecanique, Typologie_Base aTypologie_Base, int aGroupe_Index, double aHauteurZone)
        {
            // Weekly peak assistance hours. The default comes from the typology and is replaced by
            // Dugd for hybrid ducts under Avis_Technique. The value feeds both the hybrid flow
            // term and the fixed-bouche area.
            int aDuree = 0;
            COMETH_Data_Conduit_Ventilation_Naturelle_Hybride aRes_Data_Conduit_Ventilation_Naturelle_Hybride = new COMETH_Data_Conduit_Ventilation_Naturelle_Hybride();
            // The typology check runs before any field of the result is written.
            if (!(aTypologie_Base is Typologie_Residentiel))
            {
                throw new InputDataException("Il n'est pas possible d'avoir des ventilations naturelles dans une typologie autre que résidentielle (maison individuelle ou logement collectif", aRT_Data_Ventilation_Naturelle_Hybride);
            }
            if (aTypologie_Base is Typologie_Maison_Individuelle)
            {
                aDuree = 14;
            }
            else
            {
                // 7×3 + 7 = 28 hours for residential typologies other than a detached house.
                aDuree = (7 * 3) + 7;
            }
            aRes_Data_Conduit_Ventilation_Naturelle_Hybride.Groupe_Index = aGroupe_Index;

            double debitPvent = 0.0;
            // A fixed reference of 20 is used both as dP_ref and as the pressure in the leakage
            // and bouche power laws below.
            debitPvent = 20.0;

            aRes_Data_Conduit_Ventilation_Naturelle_Hybride.dP_ref = debitPvent;
            aRes_Data_Conduit_Ventilation_Naturelle_Hybride.A_cond = aRT_Data_Ventilation_Naturelle_Hybride.A_cond;
            aRes_Data_Conduit_Ventilation_Naturelle_Hybride.Nid = aRT_Data_Ventilation_Naturelle_Hybride.Nid;

            aRT_Data_Ventilation_Naturelle_Hybride.dP_bea.CopyTo(aRes_Data_Conduit_Ventilation_Naturelle_Hybride.dP_bea, 0);

            // Each flow is divided by 3600, so 36 becomes 0.01. The loop runs over the source
            // length, so the result array must be at least as long.
            for (var i = 0; i < aRT_Data_Ventilation_Naturelle_Hybride.Qv_bea.Length; i++)
                aRes_Data_Conduit_Ventilation_Naturelle_Hybride.Qv_bea[i] = aRT_Data_Ventilation_Naturelle_Hybride.Qv_bea[i] / ConvToM3S;// M3H => M3S

            aRes_Data_Conduit_Ventilation_Naturelle_Hybride.Ratfuite_vc = aRT_Data_Ventilation_Naturelle_Hybride.Ratfuite_vc;
            // Crdbnr is fixed at 1.0 and is not read from the input.
            aRes_Data_Conduit_Ventilation_Naturelle_Hybride.Crdbnr = 1.0;

            // Loss coefficient table indexed by the Cdep enum's integer value: 0 gives 1.30 and 1
            // gives 1.15.
            var aTableCdep = new double[] { 1.30, 1.15 };
            // Sealing-class table indexed by the integer value of Classe_Etancheite, with four
            // classes scaled by 1e-3. Index 0 gives 2.7e-5.
            var aTableClasse_Etancheite = new double[] { 0.027 * 1e-3, 0.009 * 1e-3, 0.003 * 1e-3, 0.0675 * 1e-3 };
            double Cdep;
            double Kres;

            // The ATec component case takes the entered Cdep_Value. Every other enum value must
            // map to index 0 or 1 of the table.
            if (aRT_Data_Ventilation_Naturelle_Hybride.Cdep != E_Ventil_Deperdition.Composant_ATec_ou_equivalent)
            {
                Cdep = aTableCdep[(int)aRT_Data_Ventilation_Naturelle_Hybride.Cdep];
            }
            else
            {
                Cdep = aRT_Data_Ventilation_Naturelle_Hybride.Cdep_Value;
            }
            Kres = aTableClasse_Etancheite[(int)aRT_Data_Ventilation_Naturelle_Hybride.Classe_Etancheite];

            aRes_Data_Conduit_Ventilation_Naturelle_Hybride.Cdep = Cdep;
            aRes_Data_Conduit_Ventilation_Naturelle_Hybride.Kres = Kres;

            aRes_Data_Conduit_Ventilation_Naturelle_Hybride.id_type_bouche = aRT_Data_Ventilation_Naturelle_Hybride.id_type_bouche;

            // Lambda_cond and X_coud are fixed constants and are not read from the input.
            aRes_Data_Conduit_Ventilation_Naturelle_Hybride.Lambda_cond = 0.05;
            aRes_Data_Conduit_Ventilation_Naturelle_Hybride.X_coud = 1.15;
            // An element below its predecessor is rejected, but equal neighbours pass: {1,2,2,3}
            // passes and {1,3,2} throws. Because the loop starts at 1, empty and single-element
            // arrays pass.
            for (int i = 1; i < aRT_Data_Ventilation_Naturelle_Hybride.v_cond.Length; ++i)
            {
                if (aRT_Data_Ventilation_Naturelle_Hybride.v_cond[i] < aRT_Data_Ventilation_Naturelle_Hybride.v_cond[i - 1])
                {
                    throw new InputDataException("Le tableau des vitesses d'air dans le conduit n'est pas valide car il n'est pas strictement croissant", aRT_Data_Ventilation_Naturelle_Hybride, nameof(aRT_Data_Ventilation_Naturelle_Hybride.v_cond));
                }
            }
            // Velocities and extraction coefficients are copied into the arrays the result already
            // owns, after validation has passed.
            aRT_Data_Ventilation_Naturelle_Hybride.v_cond.CopyTo(aRes_Data_Conduit_Ventilation_Naturelle_Hybride.v_cond, 0);
            aRT_Data_Ventilation_Naturelle_Hybride.C_extr.CopyTo(aRes_Data_Conduit_Ventilation_Naturelle_Hybride.C_extr, 0);
            // The reference wind speed is fixed at 8.0.
            aRes_Data_Conduit_Ventilation_Naturelle_Hybride.V_vent_ref = 8.0;

            aRes_Data_Conduit_Ventilation_Naturelle_Hybride.Epsilon_Extr = aRT_Data_Ventilation_Naturelle_Hybride.Epsilon_Extr;

            // The driving height adds 2 to either the zone height or the duct height. Calling
            // GetIHeberg also writes I_Hebergement onto the typology. Example: h_cond 6 gives
            // h_mot 8.
            if ((aHauteurZone > 3) && (GetIHeberg(aTypologie_Base) != 1))// On ajoute 2 mètres par rapport à la hauteur réservée au local. Dossier DTR 29.1 - R2 - E1 - Diagnostic des ultra marins et évolution de la RT2012
            {
                aRes_Data_Conduit_Ventilation_Naturelle_Hybride.h_mot = aHauteurZone + 2.0;
            }
            else
            {
                aRes_Data_Conduit_Ventilation_Naturelle_Hybride.h_mot = aRT_Data_Ventilation_Naturelle_Hybride.h_cond + 2.0;
            }

            // Hybrid ducts only. A linked mechanical system is required, its regulation vectors
            // and power matrix are validated, and then two negative flow terms are computed.
            if (aRT_Data_Ventilation_Naturelle_Hybride.id_type_vent == E_Type_Ventilation_NatHyb.Ventilation_Hybride)
            {
                // A hybrid duct without a linked mechanical system throws here. Natural ducts
                // never read the system in this block.
                if (a_RT_Data_Ventilation_Mecanique == null)
                {
                    throw new InputDataException("Vous avez oublié de spécifier la assistance mécanique associée à votre ventilation hybride", aRT_Data_Ventilation_Naturelle_Hybride, nameof(aRT_Data_Ventilation_Naturelle_Hybride.Id_Systeme_Mecanique));
                }
                else
                {
                    if (a_RT_Data_Ventilation_Mecanique.Origine_Horaire == E_Origine_Horaires_Ven_Hyb.Avis_Technique)
                    {
                        // Replacing the typology default here also changes the fixed-bouche area
                        // computed below.
                        aDuree = a_RT_Data_Ventilation_Mecanique.Dugd; // Durée de l'assistance en heures pour la semaine
                    }

                    if (a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length < 1)
                    {
                        throw new InputDataException("Le vecteur des vitesses de vent doit possèder au moins une valeur", a_RT_Data_Ventilation_Mecanique, nameof(a_RT_Data_Ventilation_Mecanique.V_vent_reg));
                    }

                    // The loop below requires non-increasing order, so the last element is the
                    // smallest. Testing it alone for a negative value therefore covers the whole
                    // vector: {8,5,-1} throws here before the order test runs.
                    if (a_RT_Data_Ventilation_Mecanique.V_vent_reg[a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length - 1] < 0)
                    {
                        throw new InputDataException("Le vecteur des vitesses de vent prises en compte pour le basculement de la ventilation hybride n'est pas valide car il y a des valeurs négatives", a_RT_Data_Ventilation_Mecanique, nameof(a_RT_Data_Ventilation_Mecanique.V_vent_reg));
                    }
                    // Each wind speed must not exceed its predecessor, and equal neighbours pass:
                    // {8,5,5} is accepted.
                    for (int i = 1; i < a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length; ++i)
                    {
                        if (a_RT_Data_Ventilation_Mecanique.V_vent_reg[i] > a_RT_Data_Ventilation_Mecanique.V_vent_reg[i - 1])
                        {
                            throw new InputDataException("Le vecteur des vitesses de vent prises en compte pour le basculement de la ventilation hybride n'est pas valide car il n'est pas décroissant", a_RT_Data_Ventilation_Mecanique, nameof(a_RT_Data_Ventilation_Mecanique.V_vent_reg));
                        }
                    }

                    if (a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length < 1)
                    {
                        throw new InputDataException("Le vecteur des températures extérieures doit possèder au moins une valeur", a_RT_Data_Ventilation_Mecanique, nameof(a_RT_Data_Ventilation_Mecanique.Theta_ext_reg));
                    }

                    // Temperatures must not fall, and equal neighbours pass: {-5,0,0,10} is
                    // accepted.
                    for (int i = 1; i < a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length; ++i)
                    {
                        if (a_RT_Data_Ventilation_Mecanique.Theta_ext_reg[i] < a_RT_Data_Ventilation_Mecanique.Theta_ext_reg[i - 1])
                        {
                            throw new InputDataException("Le vecteur des températures extérieures prises en compte pour le basculement de la ventilation hybride n'est pas valide car il n'est pas croissant", a_RT_Data_Ventilation_Mecanique, nameof(a_RT_Data_Ventilation_Mecanique.Theta_ext_reg));
                        }
                    }

                    // Pvent must be two-dimensional, with one row per wind speed and one column
                    // per outdoor temperature.
                    if ((a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length != a_RT_Data_Ventilation_Mecanique.Pvent.GetLength(0)) || (a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length != a_RT_Data_Ventilation_Mecanique.Pvent.GetLength(1)))
                    {
                        throw new InputDataException("La matrice de puissance de l'assistance mécanique de ventilation n'a pas la bonne dimension", a_RT_Data_Ventilation_Mecanique, nameof(a_RT_Data_Ventilation_Mecanique.Pvent));
                    }

                    // The peak specific flow applies for aDuree hours and the base flow for 168 −
                    // aDuree hours. The sum is divided by 604800 seconds per week, multiplied by
                    // Cdep and negated. Example: Cdep 1.30, aDuree 14, peak 1, base 0.5 gives
                    // 1.30×(14 + 77)/604800 ≈ 1.96e-4, stored as −1.96e-4.
                    aRes_Data_Conduit_Ventilation_Naturelle_Hybride.Qv_rep_dep_ven_hyb = -Cdep * ((aDuree * aRT_Data_Ventilation_Naturelle_Hybride.qspec_rep_conv_pointe + (168 - aDuree) * aRT_Data_Ventilation_Naturelle_Hybride.qspec_rep_conv_base) / (7 * 24 * 3600)); // Divisé par 3600 : en L/(s.m²).
                    // Leakage power law with exponent 0.667 at the reference pressure, where
                    // 20^0.667 ≈ 7.37. With Nid 2, Kres 2.7e-5 and A_cond 10 the result is ≈
                    // −3.98e-3.
                    aRes_Data_Conduit_Ventilation_Naturelle_Hybride.Qv_rep_fuite_ven_hyb = -aRT_Data_Ventilation_Naturelle_Hybride.Nid * Kres * aRT_Data_Ventilation_Naturelle_Hybride.A_cond * Math.Pow(debitPvent, 0.667);
                }
            }
            // Fixed bouches only. Other bouche types leave these three fields at their defaults.
            if (aRT_Data_Ventilation_Naturelle_Hybride.id_type_bouche == E_Type_Bouche_Extraction.Bouche_Fixe)
            {
                // Equivalent area as the hour-weighted mean of the peak and base openings over 168
                // hours, scaled by 1e-4. Example: aDuree 14, peak 100, base 50 gives 1e-4×(1400 +
                // 7700)/168 ≈ 5.42e-3.
                aRes_Data_Conduit_Ventilation_Naturelle_Hybride.A_bouche_eq = (1e-4 / (7 * 24)) * (aDuree * aRT_Data_Ventilation_Naturelle_Hybride.A_sect_pointe + (168 - aDuree) * aRT_Data_Ventilation_Naturelle_Hybride.A_sect_base);
                // Same power law as the hybrid leakage term above, but positive and without the
                // Nid factor.
                aRes_Data_Conduit_Ventilation_Naturelle_Hybride.Qv_fuites_Pref = Kres * aRT_Data_Ventilation_Naturelle_Hybride.A_cond * Math.Pow(debitPvent, 0.667);
                // Orifice relation Q = 0.68·A·√(2·ΔP/1.2), written as √(2/1.2)·√20 ≈ 5.77, so Q ≈
                // 3.93·A_bouche_eq.
                aRes_Data_Conduit_Ventilation_Naturelle_Hybride.Qv_bouche_Pref = 0.68 * aRes_Data_Conduit_Ventilation_Naturelle_Hybride.A_bouche_eq * Math.Pow(2.0 / 1.2, 0.5) * Math.Pow(debitPvent, 0.5);
            }
            // Circular section area from the perimeter: P = 2πr gives πr² = P²/(4π). Example: P
            // 0.5 gives ≈ 0.0199.
            aRes_Data_Conduit_Ventilation_Naturelle_Hybride.A_section_cond = Math.Pow(aRT_Data_Ventilation_Naturelle_Hybride.Per_cond, 2) / (2 * Math.PI * 2);

            return aRes_Data_Conduit_Ventilation_Naturelle_Hybride;
        }




        /// <summary>
        /// Raises the pre-processing status message, then returns the project conversion's result
        /// unchanged.
        /// </summary>
        internal COMETH_Data_Projet Convert(RT_Data_Projet aRT_Data_Projet, RT_Data_Sortie_Projet aRT_Data_Projet_Sortie)
        {
            COMETH_Status.Status.Declenche_Status("Pré-traitement des données d'entrée");
            return Convert_Data_Projet(aRT_Data_Projet, aRT_Data_Projet_Sortie);
        }

        /// <summary>
        /// CopyTo widens each float to double element by element. The output has the input's
        /// length, so an empty input gives an empty array.
        /// </summary>
        internal double[] Convert_Double(float[] aT)
        {
            double[] aRes = new double[aT.Length];
            aT.CopyTo(aRes, 0);
            return aRes;
        }

        /// <summary>
        /// Returns 1 for residential, night-time hotel, medicalised residence and night-time
        /// hospital typologies, and 0 otherwise. The same value is written into
        /// TypologieCometh.I_Hebergement, so each call also updates the typology.
        /// </summary>
        private int GetIHeberg(Typologie_Base aTypologie_Base)
        {
            if (aTypologie_Base is Typologie_Residentiel || aTypologie_Base is Typologie_Hotel_1s_2s_Nuit || aTypologie_Base is Typologie_Hotel_3s_4s_5s_Nuit ||
                aTypologie_Base is Typologie_Residence_Medicalisee || aTypologie_Base is Typologie_Hopital_Nuit)
            {
                aTypologie_Base.TypologieCometh.I_Hebergement = 1;
                return 1;
            }
            aTypologie_Base.TypologieCometh.I_Hebergement = 0;
            return 0;
        }

        /// <summary>
        /// Chooses a reference solar factor from three climate and altitude bands, the room kind
        /// (Loc_Occ_Pass), the room type (ExpoBr), azimuth alpha and tilt beta. The factor is then
        /// spread over the five ref outputs.
        /// </summary>
        internal void Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference(double aAlpha, double aBeta, int aLoc_Occ_Pass, int aExpoBr, int aDepartement, E_Classe_Altitude aAltitude, ref double aSw1, ref double aSw2, ref double aSw3, ref double aTli, ref double aTlid)
        {
            // The factor stays 0 when no branch matches: a zone and altitude pair outside all
            // bands, ExpoBr below 1 in classic rooms, or beta outside 0–90 in specific rooms.
            double aFacteurSolaire = 0;

            // The climate zone comes from the global simulation data rather than a parameter, so
            // it must be set before this call.
            var aZone = RT_DonneesSimulations.Instance.Zone_Climatique_ThBC;

            // && binds tighter than ||, so this band covers H1A and H2A at any altitude, H1B and
            // H2B above 400 m, and H1C and H2C above 800 m.
            if (aZone == E_Zone_Climatique.H1A || aZone == E_Zone_Climatique.H2A
                                               || (aZone == E_Zone_Climatique.H1B || aZone == E_Zone_Climatique.H2B) && (aAltitude == E_Classe_Altitude.Entre_400m_et_800m_inclus || aAltitude == E_Classe_Altitude.Superieure_a_800m)
                                               || (aZone == E_Zone_Climatique.H1C || aZone == E_Zone_Climatique.H2C) && aAltitude == E_Classe_Altitude.Superieure_a_800m
                                               )//Dossier 30.8 - R2 - E1 - Valeur de référence du facteur solaire et transmission lumineuse de référence

            {
                // Loc_Occ_Pass 0 means classic occupied rooms and 1 means specific rooms. Only
                // this band throws for any other value; the other two bands leave the factor at 0.
                if (aLoc_Occ_Pass == 0)// Locaux occupés classiques
                {
                    // Alpha from 135 to 225 inclusive selects the higher value, and beta below 30
                    // then overrides it. Example: alpha 180 with beta 90 gives 0.65, while beta 20
                    // gives 0.25 whatever the alpha.
                    if (aExpoBr == 1)// Séjour
                    {
                        if (aAlpha >= 135 && aAlpha <= 225)//- Pour les baies verticales en séjour
                            aFacteurSolaire = 0.65; //• de physique mais de chaleur
                        else
                            aFacteurSolaire = 0.45;

                        if (aBeta >= 0 && aBeta < 30)//- Pour les horizontales et les parois inclinées parois horizontales 
                            aFacteurSolaire = 0.25; // Et les parois inclinées 
                    }

                    // Any ExpoBr of 2 or more is treated as a bedroom, with the same beta
                    // override.
                    if (aExpoBr >= 2)// Chambre
                    {
                        if (aAlpha >= 135 && aAlpha <= 225)//- Pour les baies verticales et parois inclinées : -> Dans les chambres :
                            aFacteurSolaire = 0.45;
                        else
                            aFacteurSolaire = 0.25;

                        if (aBeta >= 0 && aBeta < 30)//- Pour les horizontales et les parois inclinées : -> Dans les chambres : et les parois inclinées
                            aFacteurSolaire = 0.15;
                    }
                }
                else if (aLoc_Occ_Pass == 1)// Locaux spécifiques
                {
                    // In specific rooms the factor depends on beta alone.
                    if (aBeta >= 0 && aBeta < 30)                                                                                     //- Pour les baies horizontales (β = 0-30°) : ->
                        aFacteurSolaire = 0.45;                                                                                       //Pour les autres locaux spécifiques : et les parois inclinées :
                    else if (aBeta >= 30 && aBeta <= 90)                                                                                    // - Pour les parois inclinées (β > 30°) : dans les autres locaux spécifiques
                        aFacteurSolaire = 0.65;
                }
                else
                {
                    throw new InputDataException("La valeur du Loc_Occ_Pass dans les baies doit être 0 (Faux) ou 1 (Vrai)");
                }
            }
            else if (((aZone == E_Zone_Climatique.H1B) || (aZone == E_Zone_Climatique.H2B)) && (aAltitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                     || ((aZone == E_Zone_Climatique.H1C || aZone == E_Zone_Climatique.H2C) && (aAltitude == E_Classe_Altitude.Entre_0m_et_400m_inclus || aAltitude == E_Classe_Altitude.Entre_400m_et_800m_inclus))
                     || ((aZone == E_Zone_Climatique.H2D || aZone == E_Zone_Climatique.H3) && (aAltitude == E_Classe_Altitude.Superieure_a_800m || aAltitude == E_Classe_Altitude.Entre_400m_et_800m_inclus))
                     )//Dossier 30.8 - R2 - E1 - Valeur de référence du facteur solaire et transmission lumineuse de référence
            {
                // Middle band: H1B and H2B up to 400 m, H1C and H2C up to 800 m, and H2D and H3
                // above 400 m. Each value is one step lower than in the first band.
                if (aLoc_Occ_Pass == 0)// Locaux occupés classiques
                {
                    if (aExpoBr == 1)// Séjour
                    {
                        if (aAlpha >= 135 && aAlpha <= 225)//- Pour les baies verticales en séjour
                            aFacteurSolaire = 0.45; //• de physique mais de chaleur
                        else
                            aFacteurSolaire = 0.25;

                        if (aBeta >= 0 && aBeta < 30)//- Pour les horizontales et les parois inclinées : parois horizontales
                            aFacteurSolaire = 0.15; //et les parois inclinées 
                    }

                    if (aExpoBr >= 2)
                    {
                        if (aAlpha >= 135 && aAlpha <= 225)//- Pour les baies verticales et parois inclinées : -> Dans les chambres
                            aFacteurSolaire = 0.25;
                        else
                            aFacteurSolaire = 0.15;

                        if (aBeta >= 0 && aBeta < 30)//- Pour les horizontales et les parois inclinées : -> Dans les chambres :
                            aFacteurSolaire = 0.10; // dans les chambres
                    }
                }
                else if (aLoc_Occ_Pass == 1)// Locaux spécifiques
                {
                    if (aBeta >= 0 && aBeta < 30)//- Pour les baies horizontales (β = 0-30°) : ->
                        aFacteurSolaire = 0.45;    //Pour les autres locaux spécifiques : et les parois inclinées
                    else if (aBeta >= 30 && aBeta <= 90)// - Pour les parois inclinées (β > 30°) :
                        aFacteurSolaire = 0.65; // dans les autres locaux spécifiques
                }
            }
            else if ((aZone == E_Zone_Climatique.H2D || aZone == E_Zone_Climatique.H3) && (aAltitude == E_Classe_Altitude.Entre_0m_et_400m_inclus))
            {
                // Lowest band: H2D and H3 between 0 and 400 m.
                if (aLoc_Occ_Pass == 0)// Locaux occupés classiques
                {
                    if (aExpoBr == 1)// Séjour
                    {
                        if (aAlpha >= 135 && aAlpha <= 225)//- Pour les baies verticales en séjour
                            aFacteurSolaire = 0.25; //• de physique mais de chaleur
                        else
                            aFacteurSolaire = 0.15;

                        if (aBeta >= 0 && aBeta < 30)//- Pour les horizontales et les parois inclinées : parois horizontales
                            aFacteurSolaire = 0.10; //et les parois inclinées 
                    }

                    if (aExpoBr >= 2)// Chambre
                    {
                        if (aAlpha >= 135 && aAlpha <= 225)//- Pour les baies verticales et parois inclinées : -> Dans les chambres
                            aFacteurSolaire = 0.25;
                        else
                            aFacteurSolaire = 0.15;

                        // A horizontal bedroom window gets 0, the same value as when no branch
                        // matches.
                        if (aBeta >= 0 && aBeta < 30)// - Pour les horizontales et les parois inclinées : -> Dans les chambres : et les parois inclinées
                            aFacteurSolaire = 0.00; //dans les chambres 
                    }
                }
                else if (aLoc_Occ_Pass == 1)// Locaux spécifiques
                {
                    // Specific rooms get 0.45 here whatever the tilt from 0 to 90.
                    if (aBeta >= 0 && aBeta < 30)//- Pour les baies horizontales (β = 0-30°) : -> Pour les baies horizontales (β = 0-30°) : -> Pour les autres locaux spécifiques : et les parois inclinées : 
                        aFacteurSolaire = 0.45;  // Pour les autres locaux spécifiques : et les parois inclinées :
                    else if (aBeta >= 30 && aBeta <= 90)//- Pour les parois inclinées (β > 30°) : dans les autres locaux spécifiques
                        aFacteurSolaire = 0.45;  // - Pour les parois inclinées (β > 30°) : dans les autres locaux spécifiques
                }
            }

            // Every ref output is overwritten on each call. Sw1 is always 0, Sw2 and Sw3 each take
            // half the factor, and Tli and Tlid take the factor itself. Example: 0.45 gives 0.225
            // for each half.
            aSw1 = 0;
            aSw2 = 0.5 * aFacteurSolaire;
            aSw3 = 0.5 * aFacteurSolaire;
            aTli = aFacteurSolaire;
            aTlid = aFacteurSolaire;
        }
    }
}
