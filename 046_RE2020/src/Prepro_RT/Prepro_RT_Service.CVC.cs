/*
 * Turns ventilation input records into the calculation engine's data objects. It builds a
 * double-flow mechanical unit and a natural or hybrid system with one converted duct per linked
 * vent, and adds a project entry point, a float-to-double copy and a reference solar-factor
 * lookup. Convert_Data_Ventilation_Naturelle_Hybride scans every group of the zone and passes each
 * vent linked to the given mechanical record to Convert_Dat_Ventilation_Naturelle_Hybridea, then
 * copies that record's regulation tables and sets its schedule. The duct conversion calls
 * GetIHeberg, which also writes the accommodation flag onto the typology's engine object.
 */
using System;

namespace RE2020.Prepro_RT
{
    using COMETH.Moteur;
    using COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique;
    using RE2020.Entree.Ven;
    using RE2020.Entree.Bat;
    using RE2020.Typologie;
    using RE2020.Extensions;
    using COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride;
    using RE2020.Extensions.Enums;
    using COMETH.Data.Entree.Ven.Data_Bouche_Conduit;
    using COMETH.Data.Entree.Data_Projet;
    using RE2020.Sortie;
    using RE2020.Simu;

    partial class Prepro_RT_Service : COMETH_Objet
    {
        /// <summary>
        /// Seconds per hour, used as a divisor on duct flow tables: a value of 36 per hour becomes
        /// 0.01 per second.
        /// </summary>
        double ConvToM3S = 3600.0;

        #region Ventilation naturelle et hybride

        /// <summary>
        /// Builds the exchanger efficiency in four steps, in this order: a certificate multiplier,
        /// a 0.5 cap when there is no certificate, the sensitivity scaling, and a clamp to 1. It
        /// then copies the bypass, exchanger and fan power data. For residential typologies it also
        /// sets weekly averaged fan powers, and for all typologies it copies the night-cooling
        /// settings.
        /// </summary>
        internal COMETH_Data_Ventilation_Mecanique Convert_Data_Ventilation_Mecanique(RT_Data_Zone aDataZone,
             IRT_Data_Double_Flux a_RT_Data_Ven_Meca, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode,
             E_Type_Etude_Sensibilite aType_Etude_Sensibilite,
            RT_Data_Bouche_Conduit_Collection aBouche_Conduit_Collection, COMETH_Data_Bouche_Conduit_Collection all_Bouche_Conduit_Collection)
        {
            COMETH_Data_Ventilation_Mecanique retValue;
            // Indexed by the certificate enum's integer value, so a value above 2 throws
            // IndexOutOfRangeException. For example, input Epsilon 0.8 with index 1 gives 0.8 ×
            // 0.9 = 0.72.
            double[] Regul1 = new double[] { 0.8, 0.9, 1.0 };
            // The object is created as the double-flow subtype, so each later access casts the
            // base-typed variable back to it.
            retValue = new COMETH_Data_VMC_Double_Flux();
            retValue.Index = a_RT_Data_Ven_Meca.Index;
            retValue.Name = a_RT_Data_Ven_Meca.Name;

            ((COMETH_Data_VMC_Double_Flux)retValue).Epsilon = (double)a_RT_Data_Ven_Meca.Epsilon * Regul1[(int)a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur];
            // Without a certificate, the multiplied value is also capped: 0.72 becomes 0.5, while
            // 0.4 stays 0.4.
            if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == RT_Certificat_Efficacite_Echangeur.Absence_Certificat)
            {
                double location = 0.5;
                ((COMETH_Data_VMC_Double_Flux)retValue).Epsilon = Math.Min(((COMETH_Data_VMC_Double_Flux)retValue).Epsilon, location);
            }
            // The sensitivity scaling applies after the cap: 0.5 becomes 0.575 when optimistic and
            // 0.425 when pessimistic. Any other study type leaves the value unchanged.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Rendement_Optimiste)
            {
                ((COMETH_Data_VMC_Double_Flux)retValue).Epsilon *= 1.15;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Rendement_Pessimiste)
            {
                ((COMETH_Data_VMC_Double_Flux)retValue).Epsilon *= 0.85;
            }
            // The clamp comes after the optimistic scaling, so 0.9 × 1.15 = 1.035 is stored as
            // 1.0. There is no lower bound. The fields set next take the input as given.
            // Efficacite_Echangeur_saisie keeps the raw Epsilon from before all four steps. The
            // occupied powers take the base values and the unoccupied powers take the peak values.
            if (((COMETH_Data_VMC_Double_Flux)retValue).Epsilon > 1.0)
                ((COMETH_Data_VMC_Double_Flux)retValue).Epsilon = 1.0;
            ((COMETH_Data_VMC_Double_Flux)retValue).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
            ((COMETH_Data_VMC_Double_Flux)retValue).Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == RT_Oui_Non.Oui;
            ((COMETH_Data_VMC_Double_Flux)retValue).T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
            ((COMETH_Data_VMC_Double_Flux)retValue).T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
            ((COMETH_Data_VMC_Double_Flux)retValue).T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
            ((COMETH_Data_VMC_Double_Flux)retValue).T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
            ((COMETH_Data_VMC_Double_Flux)retValue).Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
            ((COMETH_Data_VMC_Double_Flux)retValue).Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
            ((COMETH_Data_VMC_Double_Flux)retValue).Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;
            ((COMETH_Data_VMC_Double_Flux)retValue).UA = a_RT_Data_Ven_Meca.UA;
            ((COMETH_Data_VMC_Double_Flux)retValue).Type_Ventilation_Mecanique = RT_Type_Ven_Meca.Double_flux_avec_Bypass;
            ((COMETH_Data_VMC_Double_Flux)retValue).Efficacite_Echangeur_saisie = a_RT_Data_Ven_Meca.Epsilon;
            ((COMETH_Data_VMC_Double_Flux)retValue).Certificat_Efficacite_Echangeur = a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur;
            ((COMETH_Data_VMC_Double_Flux)retValue).Pvent_base_rep = a_RT_Data_Ven_Meca.Pvent_base_rep;
            ((COMETH_Data_VMC_Double_Flux)retValue).Pvent_base_souf = a_RT_Data_Ven_Meca.Pvent_base_souf;
            ((COMETH_Data_VMC_Double_Flux)retValue).Pvent_pointe_rep = a_RT_Data_Ven_Meca.Pvent_pointe_rep;
            ((COMETH_Data_VMC_Double_Flux)retValue).Pvent_pointe_souf = a_RT_Data_Ven_Meca.Pvent_pointe_souf;
            ((COMETH_Data_VMC_Double_Flux)retValue).Pvent_occ_rep = a_RT_Data_Ven_Meca.Pvent_base_rep;
            ((COMETH_Data_VMC_Double_Flux)retValue).Pvent_occ_souf = a_RT_Data_Ven_Meca.Pvent_base_souf;
            ((COMETH_Data_VMC_Double_Flux)retValue).Pvent_inocc_rep = a_RT_Data_Ven_Meca.Pvent_pointe_rep;
            ((COMETH_Data_VMC_Double_Flux)retValue).Pvent_inocc_souf = a_RT_Data_Ven_Meca.Pvent_pointe_souf;

            // The `is` test also matches subtypes of the residential typology. This block fills
            // the Pventocc/Pventinocc fields, whose names differ from the Pvent_occ/Pvent_inocc
            // fields set above. Each holds a time-weighted mean of peak and base power over a
            // week.
            if (aTypologie_Base is RE2020.Typologie.Typologie_Residentiel)
            {
                // The number of hours in a week (168). It is the denominator of the weighted
                // means.
                double tpice = 7.0 * 24.0;
                double Pvent_reg_max;
                // Weekly peak-duration hours, indexed by each outlet's Type_Regul_Res value: 0
                // gives 14 h and 1 gives 7 h. Any other value throws IndexOutOfRangeException.
                double[] qreghum = new double[] { 14.0, 7.0 };
                // The maximum is seeded from entry 0, so the outlet collection is expected to hold
                // at least one entry.
                Pvent_reg_max = qreghum[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];
                // Keeps the longest peak duration among all outlets; starting at index 0 re-reads
                // the seed, which has no effect. Worked example: peak 100, base 40 and 14 hours
                // give (100 × 14 + 40 × 154) / 168 = 7560 / 168 = 45. The occupied and unoccupied
                // fields get that same value.
                for (int i = 0; i < aBouche_Conduit_Collection.Count; i++)
                    Pvent_reg_max = Math.Max(qreghum[(int)aBouche_Conduit_Collection[i].Type_Regul_Res], Pvent_reg_max);
                ((COMETH_Data_VMC_Double_Flux)retValue).Pventinocc_rep = (a_RT_Data_Ven_Meca.Pvent_pointe_rep * Pvent_reg_max + a_RT_Data_Ven_Meca.Pvent_base_rep * (tpice - Pvent_reg_max)) / tpice;
                ((COMETH_Data_VMC_Double_Flux)retValue).Pventocc_rep = ((COMETH_Data_VMC_Double_Flux)retValue).Pventinocc_rep;
                ((COMETH_Data_VMC_Double_Flux)retValue).Pventinocc_souf = (a_RT_Data_Ven_Meca.Pvent_pointe_souf * Pvent_reg_max + a_RT_Data_Ven_Meca.Pvent_base_souf * (tpice - Pvent_reg_max)) / tpice;
                ((COMETH_Data_VMC_Double_Flux)retValue).Pventocc_souf = ((COMETH_Data_VMC_Double_Flux)retValue).Pventinocc_souf;
            }

            // Night-cooling settings are copied for every typology onto base-class fields. CopyTo
            // needs each destination array to be at least as long as its source.
            retValue.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Raf_noc;
            a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(retValue.Param_Rafnoc_Ete, 0);
            a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(retValue.Param_Rafnoc_MiSaison, 0);
            retValue.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
            retValue.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;

            return retValue;
        }
        /// <summary>
        /// Builds one natural or hybrid system for a mechanical assistance record. Ducts come from
        /// every group's vents whose Id_Systeme_Mecanique equals the record's Index, so group order
        /// sets duct order. All linked vents must share one type. The record's wind and temperature
        /// tables, its power matrix and its schedule hours are then copied or defaulted.
        /// </summary>
        internal COMETH_Data_Ventilation_Naturelle_Hybride Convert_Data_Ventilation_Naturelle_Hybride(RT_Data_Ventilation_Mecanique a_RT_Data_Ventilation_Mecanique,
            RT_Data_Zone aRT_Data_Zone, Typologie_Base aTypologie_Base, double aHauteurZone)
        {
            COMETH_Data_Ventilation_Naturelle_Hybride retValue = new COMETH_Data_Ventilation_Naturelle_Hybride();
            retValue.Index = a_RT_Data_Ventilation_Mecanique.Index;
            // Collects the vent types in step with the converted ducts, for the uniformity check
            // that follows.
            System.Collections.Generic.List<E_Type_Ventilation_NatHyb> local_Id_type_vent = new System.Collections.Generic.List<E_Type_Ventilation_NatHyb>(0);

            foreach (RT_Data_Groupe Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                foreach (RT_Data_Ventilation_Naturelle_Hybride Ventilation_Naturelle_Hybride in Groupe.Ventilation_Naturelle_Hybride_Collection)
                {
                    if (Ventilation_Naturelle_Hybride.Id_Systeme_Mecanique == a_RT_Data_Ventilation_Mecanique.Index)
                    {
                        retValue.Conduit_Ventilation_Naturelle_Hybride_Collection.Add(Convert_Dat_Ventilation_Naturelle_Hybridea(Ventilation_Naturelle_Hybride, a_RT_Data_Ventilation_Mecanique, aTypologie_Base, Groupe.Index, aHauteurZone));
                        // The type is collected only for the vents linked to this mechanical
                        // system, so the check below rejects a mix on this system alone.
                        local_Id_type_vent.Add(Ventilation_Naturelle_Hybride.id_type_vent);
                    }
                }
            }

            // Every type is compared with the first one by integer value. An empty list skips the
            // check and leaves id_type_vent at its default.
            foreach (E_Type_Ventilation_NatHyb value in local_Id_type_vent)
            {
                if ((int)value != (int)local_Id_type_vent[0])
                    throw new InputDataException("Des ventilations naturelles assistées et non assistée sont raccordées à la même ventilation mécanique. Ceci est impossible, elles doivent toutes être du même type", a_RT_Data_Ventilation_Mecanique);
            }
            // Element 0 is read only when at least one vent is linked to this system.
            if (local_Id_type_vent.Count > 0)
                retValue.id_type_vent = local_Id_type_vent[0];

            // DimArrays sizes the destination arrays before the copies. The copies depend on it,
            // since CopyTo and Array.Copy need destinations at least as long as their sources.
            retValue.DimArrays(a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length, a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length);
            a_RT_Data_Ventilation_Mecanique.V_vent_reg.CopyTo(retValue.V_vent_reg, 0);
            a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.CopyTo(retValue.Theta_ext_reg, 0);
            // Pvent is two-dimensional (rows are wind speeds, columns are temperatures).
            // Array.Copy with the total Length copies every element in row-major order into an
            // array of the same shape.
            Array.Copy(a_RT_Data_Ventilation_Mecanique.Pvent, retValue.Pvent, a_RT_Data_Ventilation_Mecanique.Pvent.Length);
            retValue.Pvent_pointe = a_RT_Data_Ventilation_Mecanique.Pvent_pointe;

            // The hybrid thresholds are the first table entries. For switching-type vents, the
            // duct conversion above has already rejected empty tables. Otherwise an empty array
            // throws IndexOutOfRangeException here.
            retValue.Theta_hyb = a_RT_Data_Ventilation_Mecanique.Theta_ext_reg[0];
            retValue.V_vent_hyb = a_RT_Data_Ventilation_Mecanique.V_vent_reg[0];

            // H_gd holds four hours, read as two daily windows. The defaults give 11–12 and 18–19
            // for a single house, which is 2 hours a day or 14 a week. Other typologies get 11–13
            // and 18–20, which is 4 hours a day or 28 a week. These weekly totals match the Tnei
            // defaults in the duct conversion. Any other origin value throws.
            if (a_RT_Data_Ventilation_Mecanique.Origine_Horaire == E_Origine_Horaires_Ven_Hyb.HorairesHyb)
            {
                a_RT_Data_Ventilation_Mecanique.H_gd.CopyTo(retValue.H_gd, 0);
            }
            else if (a_RT_Data_Ventilation_Mecanique.Origine_Horaire == E_Origine_Horaires_Ven_Hyb.GestionParDefaut)
            {
                if (aTypologie_Base is Typologie_Maison_Individuelle)
                {
                    retValue.H_gd[0] = 11;
                    retValue.H_gd[1] = 12;
                    retValue.H_gd[2] = 18;
                    retValue.H_gd[3] = 19;
                }
                else
                {
                    retValue.H_gd[0] = 11;
                    retValue.H_gd[1] = 13;
                    retValue.H_gd[2] = 18;
                    retValue.H_gd[3] = 20;
                }
            }
            else
                throw new InputDataException("Origine horaire de la gestion de l'assistance mécanique inconnue", a_RT_Data_Ventilation_Mecanique, nameof(RT_Data_Ventilation_Mecanique.Origine_Horaire));
            // The returned object holds the converted ducts, the regulation tables, the power
            // matrix and the four schedule hours.
            return retValue;
        }

        /// <summary>
        /// Converts one vent into a duct. Only residential typologies are accepted. Duct flows are
        /// converted to per-second values, and loss and leakage coefficients are picked from tables
        /// or from the input. For switching-type vents, the assistance record is validated and
        /// weekly mean flows are derived. For Type_B outlets, reference flows are computed. The
        /// duct cross-section is derived from its perimeter.
        /// </summary>
        internal COMETH_Data_Conduit_Ventilation_Naturelle_Hybride Convert_Dat_Ventilation_Naturelle_Hybridea(RT_Data_Ventilation_Naturelle_Hybride a_RT_Data_Ventilation_Naturelle_Hybride, RT_Data_Ventilation_Mecanique a_RT_Data_Ventilation_Mecanique, Typologie_Base aTypologie_Base, int aGroupe_Index, double aHauteurZone)
        {
            // Weekly hours at peak: 14 for a single house and 28 otherwise. For switching vents
            // whose assistance uses its own schedule, Dugd replaces this value, and the weekly
            // averages below use the result.
            int Tnei = 0;
            COMETH_Data_Conduit_Ventilation_Naturelle_Hybride retValue = new COMETH_Data_Conduit_Ventilation_Naturelle_Hybride();
            if (!(aTypologie_Base is RE2020.Typologie.Typologie_Residentiel))
                throw new InputDataException("Il n'est pas possible d'avoir des ventilations naturelles dans une typologie autre que résidentielle (maison individuelle ou logement collectif", a_RT_Data_Ventilation_Naturelle_Hybride);
            if (aTypologie_Base is Typologie_Maison_Individuelle)
                Tnei = 14;
            else
                Tnei = 28;

            retValue.Groupe_Index = aGroupe_Index;
            // The reference pressure difference, 20. It feeds dP_ref, the leakage flows (as
            // 20^0.667) and the outlet flow (as 20^0.5).
            double aDep_Press = 0.0;
            aDep_Press = 20.0;
            retValue.dP_ref = aDep_Press;
            retValue.A_cond = a_RT_Data_Ventilation_Naturelle_Hybride.A_cond;
            retValue.Nid = a_RT_Data_Ventilation_Naturelle_Hybride.Nid;
            a_RT_Data_Ventilation_Naturelle_Hybride.dP_bea.CopyTo(retValue.dP_bea, 0);
            // Each flow-table entry is divided by 3600. Each index i of Qv_bea must exist in the
            // destination array.
            for (int i = 0; i < a_RT_Data_Ventilation_Naturelle_Hybride.Qv_bea.Length; i++)
                retValue.Qv_bea[i] = a_RT_Data_Ventilation_Naturelle_Hybride.Qv_bea[i] / ConvToM3S; // => M3/S
            retValue.Ratfuite_vc = a_RT_Data_Ventilation_Naturelle_Hybride.Ratfuite_vc;
            retValue.Crdbnr = 1.0;

            // Cdeps is indexed by the Cdep enum: 0 gives 1.3 and 1 gives 1.15. Autre_VNA uses the
            // typed Cdep_Value instead. Cdepss holds four leakage coefficients scaled by 10^-3,
            // indexed by Classe_Etancheite; a class index above 3 throws.
            double[] Cdeps = new double[] { 1.3, 1.15 };
            double[] Cdepss = new double[] { 0.027 * System.Math.Pow(10, -3), 0.009 * System.Math.Pow(10, -3), 0.003 * System.Math.Pow(10, -3), 0.0675 * System.Math.Pow(10, -3) };
            double used_Cd = default(double);
            double used_Kres = default(double);

            if (!(a_RT_Data_Ventilation_Naturelle_Hybride.Cdep == E_Ventil_Deperdition.Autre_VNA))
                used_Cd = Cdeps[(int)a_RT_Data_Ventilation_Naturelle_Hybride.Cdep];
            else
                used_Cd = a_RT_Data_Ventilation_Naturelle_Hybride.Cdep_Value;

            used_Kres = Cdepss[(int)a_RT_Data_Ventilation_Naturelle_Hybride.Classe_Etancheite];

            retValue.Cdep = used_Cd;
            retValue.Kres = used_Kres;
            retValue.id_type_bouche = a_RT_Data_Ventilation_Naturelle_Hybride.id_type_bouche;
            retValue.Lambda_cond = 0.05;
            retValue.X_coud = 1.15;
            // The check starts at index 1 and rejects any value below its predecessor. Equal
            // neighbours pass, so {1, 1, 2} is accepted and {2, 1} throws. An array of one or zero
            // entries is never rejected.
            for (int i = 1; i < a_RT_Data_Ventilation_Naturelle_Hybride.v_cond.Length; i++)
            {
                if (a_RT_Data_Ventilation_Naturelle_Hybride.v_cond[i] < a_RT_Data_Ventilation_Naturelle_Hybride.v_cond[i - 1])
                    throw new InputDataException("Le tableau des vitesses d'air dans le conduit n'est pas valide car il n'est pas strictement croissant", a_RT_Data_Ventilation_Naturelle_Hybride,
                  nameof(a_RT_Data_Ventilation_Naturelle_Hybride.v_cond));
            }
            a_RT_Data_Ventilation_Naturelle_Hybride.v_cond.CopyTo(retValue.v_cond, 0);
            a_RT_Data_Ventilation_Naturelle_Hybride.C_extr.CopyTo(retValue.C_extr, 0);
            retValue.V_vent_ref = 8.0;
            // Only residential typologies get this far, and GetIHeberg returns 1 for all of them.
            // So h_mot is taken as h_cond + 2 (a 6 m duct gives 8). The call also sets
            // I_Hebergement to 1 on the typology.
            retValue.Epsilon_Extr = a_RT_Data_Ventilation_Naturelle_Hybride.Epsilon_Extr;
            // La hauteur du conduit doit être strictement supérieure à 3 mètre
            if (aHauteurZone > 3 && (GetIHeberg(aTypologie_Base) != 1))
                retValue.h_mot = aHauteurZone + 2;
            else
                retValue.h_mot = (a_RT_Data_Ventilation_Naturelle_Hybride.h_cond) + 2;

            // The assistance record is validated only for switching-type vents, and only these
            // vents receive the two negative mean flows below.
            if (a_RT_Data_Ventilation_Naturelle_Hybride.id_type_vent == E_Type_Ventilation_NatHyb.Basculement)
            {
                if (a_RT_Data_Ventilation_Mecanique == null)
                    throw new InputDataException("Vous avez oublié de spécifier la assistance mécanique associée à votre ventilation hybride", a_RT_Data_Ventilation_Naturelle_Hybride,
                        nameof(a_RT_Data_Ventilation_Naturelle_Hybride.Id_Systeme_Mecanique));

                // With the assistance's own schedule, Dugd replaces the default peak hours for
                // both the flow averages and the outlet section below.
                if (a_RT_Data_Ventilation_Mecanique.Origine_Horaire == E_Origine_Horaires_Ven_Hyb.HorairesHyb)
                {
                    Tnei = a_RT_Data_Ventilation_Mecanique.Dugd;
                }

                if (a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length < 1)
                    throw new InputDataException("Le vecteur des vitesses de vent doit possèder au moins une valeur", a_RT_Data_Ventilation_Mecanique,
                    nameof(a_RT_Data_Ventilation_Mecanique.V_vent_reg));
                // Because the next loop requires a non-increasing order, the last entry is the
                // smallest, so checking it alone rules out every negative speed.
                if (a_RT_Data_Ventilation_Mecanique.V_vent_reg[a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length - 1] < 0)
                    throw new InputDataException("Le vecteur des vitesses de vent prises en compte pour le basculement de la ventilation hybride n'est pas valide car il y a des valeurs négatives",
                     a_RT_Data_Ventilation_Mecanique, nameof(a_RT_Data_Ventilation_Mecanique.V_vent_reg));

                // Any increase from one entry to the next throws; equal neighbours are allowed.
                for (int i = 1; i < a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length; i++)
                {
                    if (a_RT_Data_Ventilation_Mecanique.V_vent_reg[i] > a_RT_Data_Ventilation_Mecanique.V_vent_reg[i - 1])
                        throw new InputDataException("Le vecteur des vitesses de vent prises en compte pour le basculement de la ventilation hybride n'est pas valide car il n'est pas décroissant", a_RT_Data_Ventilation_Mecanique, nameof(a_RT_Data_Ventilation_Mecanique.V_vent_reg));
                }
                if (a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length < 1)
                    throw new InputDataException("Le vecteur des températures extérieures doit possèder au moins une valeur", a_RT_Data_Ventilation_Mecanique,
                        nameof(a_RT_Data_Ventilation_Mecanique.Theta_ext_reg));
                // Temperatures must not decrease; equal neighbours are allowed.
                for (int i = 1; i < a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length; i++)
                {
                    if (a_RT_Data_Ventilation_Mecanique.Theta_ext_reg[i] < a_RT_Data_Ventilation_Mecanique.Theta_ext_reg[i - 1])
                        throw new InputDataException("Le vecteur des températures extérieures prises en compte pour le basculement de la ventilation hybride n'est pas valide car il n'est pas croissant",
                        a_RT_Data_Ventilation_Mecanique, nameof(a_RT_Data_Ventilation_Mecanique.Theta_ext_reg));
                }

                // The power matrix must have one row per wind speed and one column per
                // temperature. Otherwise the copy in the system conversion would misalign the
                // values.
                if (a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length != a_RT_Data_Ventilation_Mecanique.Pvent.GetLength(0)
                    || a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length != a_RT_Data_Ventilation_Mecanique.Pvent.GetLength(1))
                    throw new InputDataException("La matrice de puissance de l'assistance mécanique de ventilation n'a pas la bonne dimension", a_RT_Data_Ventilation_Mecanique,
                    nameof(a_RT_Data_Ventilation_Mecanique.Pvent));

                // The weekly mean flow uses 604800 seconds in a week. Worked example: Cd 1.3, Tnei
                // 14, peak 90 and base 30 give 1.3 × (14 × 90 + 154 × 30) / 604800 = 1.3 × 5880 /
                // 604800 ≈ 0.0126, stored as −0.0126. The leakage flow that follows is Nid × Kres
                // × A_cond × 20^0.667, also negated.
                retValue.Qv_rep_dep_ven_hyb = -used_Cd
                    * (System.Convert.ToDouble(Tnei) * a_RT_Data_Ventilation_Naturelle_Hybride.qspec_rep_conv_pointe + ((((7 * 24) - System.Convert.ToDouble(Tnei))) * a_RT_Data_Ventilation_Naturelle_Hybride.qspec_rep_conv_base))
                    / (7 * 24 * 3600);

                //Qv_rep_fuite_ven_hyb = -aQrbsmoy_hyb * A_cond * Delta_P^0.667
                retValue.Qv_rep_fuite_ven_hyb = -((double)a_RT_Data_Ventilation_Naturelle_Hybride.Nid) * ((double)used_Kres) * a_RT_Data_Ventilation_Naturelle_Hybride.A_cond
                    * Math.Pow(aDep_Press, 0.667);// en m3/s

            }
            // Only Type_B outlets get an equivalent section. It is a constant times (Tnei × peak
            // section + (168 − Tnei) × base section). The leakage flow at the reference pressure
            // uses the same Kres and A_cond terms as above, but without Nid or a sign. The outlet
            // flow is 0.68 × section × √(20/12) × √20.
            if (a_RT_Data_Ventilation_Naturelle_Hybride.id_type_bouche == E_Type_Bouche_Extraction.Type_B)
            {
                retValue.A_bouche_eq = (5.952380952380953E-07 * ((System.Convert.ToDouble(Tnei)) * a_RT_Data_Ventilation_Naturelle_Hybride.A_sect_pointe + (7 * 24 - System.Convert.ToDouble(Tnei)) * a_RT_Data_Ventilation_Naturelle_Hybride.A_sect_base));
                retValue.Qv_fuites_Pref = ((double)used_Kres) * a_RT_Data_Ventilation_Naturelle_Hybride.A_cond * Math.Pow(aDep_Press, 0.667); //en m3/s
                retValue.Qv_bouche_Pref = 0.68 * retValue.A_bouche_eq * Math.Pow(20.0 / 12, 0.5) * Math.Pow(aDep_Press, 0.5);    //en m3/s

            }
            // This is the area of a circle with the given perimeter: P = 2πr gives πr² = P²/(4π).
            // A perimeter of 0.5 gives about 0.0199.
            retValue.A_section_cond = Math.Pow(a_RT_Data_Ventilation_Naturelle_Hybride.Per_cond, 2) / (4 * Math.PI);
            return retValue;
        }

        #endregion Ventilation naturelle et hybride
        /// <summary>
        /// Raises the status message first, then delegates the whole project to Convert_Data_Projet
        /// and returns its result unchanged.
        /// </summary>
        internal COMETH_Data_Projet Convert(RT_Data_Projet aRT_Data_Projet, RT_Data_Sortie_Projet aRT_Data_Projet_Sortie)
        {
            COMETH.COMETH_Status.Status.Declenche_Status("Pré-traitement des données d'entrée");
            COMETH_Data_Projet retValue = Convert_Data_Projet(aRT_Data_Projet, aRT_Data_Projet_Sortie);
            return retValue;
        }

        /// <summary>
        /// Array.CopyTo widens each float to double during the copy. An empty input gives an empty
        /// array.
        /// </summary>
        internal double[] Convert_Double(Single[] aT)
        {
            double[] retValue = new double[aT.Length];
            aT.CopyTo(retValue, 0);
            return retValue;
        }

        /// <summary>
        /// Sets I_Hebergement on the typology's engine object as a side effect and returns the same
        /// value. It is 1 for residential, the two night-hotel types, medicalised residences and
        /// night hospitals, and 0 for every other typology.
        /// </summary>
        private int GetIHeberg(Typologie_Base aTypologie_Base)
        {
            if (aTypologie_Base is Typologie_Residentiel || aTypologie_Base is Typologie_Hotel_1s_2s_Nuit || aTypologie_Base is Typologie_Hotel_3s_4s_5s_Nuit || aTypologie_Base is Typologie_Residence_Medicalisee || aTypologie_Base is Typologie_Hopital_Nuit)
            {
                aTypologie_Base.TypologieCometh.I_Hebergement = 1;
                return 1;
            }
            else
            {
                aTypologie_Base.TypologieCometh.I_Hebergement = 0;
                return 0;
            }
        }

        /// <summary>
        /// Finds a reference value Sw0 from the climate zone and altitude band, the Loc_Occ_Pass
        /// flag, the exposure count, the azimuth (alpha) and the tilt (beta), then derives the five
        /// outputs from it. There are three zone/altitude bands. Within each band, higher values go
        /// to azimuths from 135 to 225 and lower values to tilts under 30.
        /// </summary>
        internal void Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference(double aAlpha, double aBeta, int aLoc_Occ_Pass, int aExpoBr, int aDepartement, RE2020.Entree.Eex.E_Classe_Altitude aAltitude, ref double aSw1, ref double aSw2, ref double aSw3, ref double aTli, ref double aTlid)
        {
            // Sw0 stays 0 in these cases: no band matches; aExpoBr is below 1; or Loc_Occ_Pass is
            // 1 and beta is outside 0–90. In each case all five outputs become 0.
            double aSw0 = 0.0;
            E_Zone_Climatique zc = RT_DonneesSimulations.Instance.Zone_Climatique_ThBC;
            if ((zc == E_Zone_Climatique.H1a || zc == E_Zone_Climatique.H2a) ||
                ((zc == E_Zone_Climatique.H1b || zc == E_Zone_Climatique.H2b) && (aAltitude == RE2020.Entree.Eex.E_Classe_Altitude.Altitude_Normale || aAltitude == RE2020.Entree.Eex.E_Classe_Altitude.Skg_Norme)) ||
                ((zc == E_Zone_Climatique.H1c || zc == E_Zone_Climatique.H2c) && aAltitude == RE2020.Entree.Eex.E_Classe_Altitude.Skg_Norme))
            {
                // The azimuth test runs first, and a tilt from 0 up to 30 then overrides it. For
                // example, with aExpoBr 1, alpha 180 and beta 20, the result is 0.25, not 0.65.
                if (aLoc_Occ_Pass == 0)
                {
                    if (aExpoBr == 1)
                    {
                        if (135 <= aAlpha && aAlpha <= 225)
                            aSw0 = 0.65;
                        else
                            aSw0 = 0.45;
                        if (0 <= aBeta && aBeta < 30)
                            aSw0 = 0.25;
                    }
                    // The two exposure tests are separate ifs that cannot both match: 1 uses the
                    // first set and any value of 2 or more uses the second.
                    if (aExpoBr >= 2)
                    {
                        if (135 <= aAlpha && aAlpha <= 225)
                            aSw0 = 0.45;
                        else
                            aSw0 = 0.25;
                        if (0 <= aBeta && aBeta < 30)
                            aSw0 = 0.15;
                    }
                }
                else if (aLoc_Occ_Pass == 1)
                {
                    // In this first band only, a Loc_Occ_Pass value other than 0 or 1 throws. The
                    // other two bands leave Sw0 at 0 for such values.
                    if (0 <= aBeta && aBeta < 30)
                        aSw0 = 0.45;
                    else if (30 <= aBeta && aBeta <= 90)
                        aSw0 = 0.65;
                }
                else
                    throw new InputDataException("La valeur du Loc_Occ_Pass dans les baies doit être 0 (Faux) ou 1 (Vrai)");
            }
            else if (((zc == E_Zone_Climatique.H1b || zc == E_Zone_Climatique.H2b) && aAltitude == RE2020.Entree.Eex.E_Classe_Altitude.Inf_a600) ||
                ((zc == E_Zone_Climatique.H1c || zc == E_Zone_Climatique.H2c) && (aAltitude == RE2020.Entree.Eex.E_Classe_Altitude.Inf_a600 || aAltitude == RE2020.Entree.Eex.E_Classe_Altitude.Altitude_Normale)) ||
                ((zc == E_Zone_Climatique.H2d || zc == E_Zone_Climatique.H3) && (aAltitude == RE2020.Entree.Eex.E_Classe_Altitude.Skg_Norme || aAltitude == RE2020.Entree.Eex.E_Classe_Altitude.Altitude_Normale)))
            {
                if (aLoc_Occ_Pass == 0)
                {
                    if (aExpoBr == 1)
                    {
                        if (135 <= aAlpha && aAlpha <= 225)
                            aSw0 = 0.45;
                        else
                            aSw0 = 0.25;
                        if (0 <= aBeta && aBeta < 30)
                            aSw0 = 0.15;
                    }
                    if (aExpoBr >= 2)
                    {
                        if (135 <= aAlpha && aAlpha <= 225)
                            aSw0 = 0.25;
                        else
                            aSw0 = 0.15;
                        if (0 <= aBeta && aBeta < 30)
                            aSw0 = 0.1;
                    }
                }
                else if (aLoc_Occ_Pass == 1)
                {
                    if (0 <= aBeta && aBeta < 30)
                        aSw0 = 0.45;
                    else if (30 <= aBeta && aBeta <= 90)
                        aSw0 = 0.65;
                }
            }
            else if ((zc == E_Zone_Climatique.H2d || zc == E_Zone_Climatique.H3) && aAltitude == RE2020.Entree.Eex.E_Classe_Altitude.Inf_a600)
            {
                if (aLoc_Occ_Pass == 0)
                {
                    if (aExpoBr == 1)
                    {
                        if (135 <= aAlpha && aAlpha <= 225)
                            aSw0 = 0.25;
                        else
                            aSw0 = 0.15;
                        if (0 <= aBeta && aBeta < 30)
                            aSw0 = 0.1;
                    }
                    if (aExpoBr >= 2)
                    {
                        if (135 <= aAlpha && aAlpha <= 225)
                            aSw0 = 0.25;
                        else
                            aSw0 = 0.15;
                        // In this band, a tilt from 0 up to 30 with two or more exposures gives 0,
                        // whatever the azimuth.
                        if (0 <= aBeta && aBeta < 30)
                            aSw0 = 0;
                    }
                }
                else if (aLoc_Occ_Pass == 1)
                {
                    // Here both tilt ranges give 0.45, so the split changes nothing except for
                    // tilts outside 0–90, which stay 0.
                    if (0 <= aBeta && aBeta < 30)
                        aSw0 = 0.45;
                    else if (30 <= aBeta && aBeta <= 90)
                        aSw0 = 0.45;
                }
            }
            // The outputs all come from Sw0: Sw1 is always 0, Sw2 and Sw3 get half of it, and both
            // transmissions equal it. For example, 0.45 gives 0, 0.225, 0.225, 0.45 and 0.45.
            aSw1 = 0.0;
            aSw2 = 0.5 * aSw0;
            aSw3 = 0.5 * aSw0;
            aTli = aSw0;
            aTlid = aSw0;
        }
    }
}
