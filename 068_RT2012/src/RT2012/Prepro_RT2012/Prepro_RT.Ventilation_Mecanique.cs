/*
 * Converts one mechanical ventilation input record into the matching COMETH ventilation object.
 * The output class depends on the calculation mode and, under Th_C or Th_EC, on the ventilation
 * type: simple flux, double flux, DAC or DAV. Along the way it checks the input, throws
 * RT_Data_Exception on inconsistent values, and derives fan powers, exchanger efficiency and flows
 * from the raw fields. Each RT outlet's Index is used to fetch its COMETH counterpart from
 * all_Bouche_Conduit_Collection, so that collection must already be filled. Some branches write
 * back into those shared COMETH outlets, through leak flow scaling and the emitter flag. Modes
 * outside the five handled raise NotImplementedException, and a ventilation type outside the four
 * handled returns null.
 */
using System;
using RT2012.Entree.Eex;
using RT2012.Entree.Ven;

namespace RT2012.Prepro_RT2012
{
    internal static partial class Prepro_RT
    {
        #region Ventilation Mécanique

        /// <summary>
        /// aBouche_Conduit_Collection holds the RT outlets of this system, and each one's Index
        /// locates its COMETH outlet in all_Bouche_Conduit_Collection. Fan power and efficiency
        /// fields are read only in the branch that needs them.
        /// </summary>
        internal static COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique Convert_Data(RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique a_RT_Data_Ven_Meca, RT2012.Typologie.Typologie_Base aTypologie_Base, RT2012.Extensions.Enums.E_Mode_de_calcul a_Mode, RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT2012.Entree.Ven.RT_Data_Bouche_Conduit_Collection aBouche_Conduit_Collection, COMETH.COMETH_Data_Bouche_Conduit_Collection all_Bouche_Conduit_Collection)
        {
            // Stays null when the mode is Th_C or Th_EC but the ventilation type matches none of
            // the four branches, and that null is what the caller receives.
            COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique sortie = null;

            // In these three modes the input record is not read at all. A fixed exchanger with
            // index 1 and efficiency 0.5 is returned whatever system was described.
            if (a_Mode == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_B 
                || a_Mode == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_EB
                || a_Mode == RT2012.Extensions.Enums.E_Mode_de_calcul.Tic_ref)
            {
                // Index and Epsilon belong to the derived class, so they are set through casts of
                // the base-typed result.
                sortie = new COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Echangeur_BBIO();
                (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Echangeur_BBIO).Index = 1;
                (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Echangeur_BBIO).Epsilon = 0.5;
            }
            else if (a_Mode == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_C || a_Mode == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_EC)
            {
                // Th_C and Th_EC pick the output class from the declared ventilation type. Each
                // branch ends by copying the night cooling settings onto the common base object.
                if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT2012.Extensions.RT_Type_Ven_Meca.Simple_Flux)
                {
                    // Index, storey id and climatic well id are copied as given. Cvent and the
                    // night cooling fields are filled further down.
                    sortie = new COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Simple_Flux();
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Simple_Flux).Index = a_RT_Data_Ven_Meca.Index;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Simple_Flux).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Simple_Flux).Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;

                    // Slot 0 holds the unoccupied fan power and slot 1 the occupied one. Both stay
                    // 0 if the first outlet is neither an extract nor a supply outlet.
                    double[] aPvent = new double[2];
                    // Non-residential buildings take the fan powers straight from the input. The
                    // choice between extract and supply values is made from the type of the first
                    // outlet only.
                    if (!(aTypologie_Base is RT2012.Typologie.Typologie_Residentiel))
                    {
                        // Without this check, reading element 0 below would fail with a less
                        // explicit error.
                        if (aBouche_Conduit_Collection.Count == 0)
                        {
                            throw new RT_Data_Exception("Un système de ventilation simple flux doit être connecté au minimum à une une bouche conduit");
                        }

                        // Only the first outlet decides which pair of fan powers is used, whatever
                        // the types of the others.
                        COMETH.COMETH_Data_Bouche_Conduit aBouche_Conduit = (COMETH.COMETH_Data_Bouche_Conduit)
                            (all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche_Conduit_Collection[0].Index));

                        // An extract outlet selects the extract fan powers for both the unoccupied
                        // and occupied slots.
                        if (aBouche_Conduit is COMETH.COMETH_Data_Bouche_Conduit_Repris)
                        {
                            aPvent[0] = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                            aPvent[1] = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                        }
                        else if (aBouche_Conduit is COMETH.COMETH_Data_Bouche_Conduit_Soufflage)
                        {
                            // A supply outlet selects the supply fan powers instead.
                            aPvent[0] = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                            aPvent[1] = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                        }

                        // This test runs after the outlet lookup, so a non-residential low
                        // pressure system fails here even when its outlets are valid.
                        if (a_RT_Data_Ven_Meca.Niveau_Pression == RT2012.Entree.Ven.E_Niveau_Pression.Basse_Pression)
                        {
                            throw new RT_Data_Exception("Une ventilation basse pression ne peut être utilisée que dans un bâtiment de type résidentiel");
                        }
                    }
                    else if (aTypologie_Base is RT2012.Typologie.Typologie_Residentiel)
                    {
                        // Residential buildings derive a single time-weighted fan power over a
                        // 168-hour week instead of separate occupied and unoccupied values.
                        double T_T_occ_tps_occ = 168.0;   // 7 * 24.0;
                        // Peak-operation hours per week indexed by the outlet regulation type.
                        // Index 0 gives 14 hours and index 1 gives 7, so Type_Regul_Res must
                        // convert to 0 or 1.
                        double[] T_T_occ_tps_occ_regl = { 14, 7 };
                        // Seeded from the first outlet, which is read here before the
                        // empty-collection check further down.
                        double T_occ_tps_occ_regl_global = T_T_occ_tps_occ_regl[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];
                        // The system-wide value is the largest across all outlets. For example,
                        // regulation types mapping to 1, 1 and 0 give max(7, 7, 14) = 14 hours.
                        foreach (RT_Data_Bouche_Conduit aRT_Bouche in aBouche_Conduit_Collection)
                            T_occ_tps_occ_regl_global = Math.Max(T_T_occ_tps_occ_regl[(int)aRT_Bouche.Type_Regul_Res], T_occ_tps_occ_regl_global);

                        // Low pressure is accepted only in residential buildings. It rescales the
                        // leak flow of each extract outlet and forbids supply outlets.
                        if (a_RT_Data_Ven_Meca.Niveau_Pression == RT2012.Entree.Ven.E_Niveau_Pression.Basse_Pression)
                        {
                            // Qref stays 40 for every residential typology, including ones that
                            // are neither individual houses nor collective housing.
                            double Qref = 40.0;
                            if (aTypologie_Base is RT2012.Typologie.Typologie_Maison_Individuelle)
                                Qref = 40.0;
                            else if (aTypologie_Base is RT2012.Typologie.Typologie_Residentiel_Collectif)
                                Qref = 40.0;

                            // DpRef is 80 by default and for individual houses, and 160 for
                            // collective housing.
                            double DpRef = 80.0;
                            if (aTypologie_Base is RT2012.Typologie.Typologie_Maison_Individuelle)
                                DpRef = 80.0;
                            else if (aTypologie_Base is RT2012.Typologie.Typologie_Residentiel_Collectif)
                                DpRef = 160.0;

                            foreach (RT_Data_Bouche_Conduit aRT_Bouche in aBouche_Conduit_Collection)
                            {
                                // The factor is (Qref / DpRef)^(2/3), which does not depend on the
                                // outlet. With 40 and 80 it is 0.5^(2/3), about 0.63, and with 40
                                // and 160 it is 0.25^(2/3), about 0.40.
                                double inv_gamma = 2.0 / 3.0;
                                double tempRegul = Math.Pow(Qref, inv_gamma) / Math.Pow(DpRef, inv_gamma);

                                // The outlet is fetched from the shared COMETH collection, so the
                                // multiplication below changes that stored object. A second call
                                // on the same collection would scale the leak flow again.
                                COMETH.COMETH_Data_Bouche_Conduit aBouche_Conduit = (COMETH.COMETH_Data_Bouche_Conduit)(
                                    all_Bouche_Conduit_Collection.GetElementAtIndex(aRT_Bouche.Index));

                                // Extract outlets have their leak flow scaled in place. For
                                // example, 10 becomes about 6.3 in an individual house.
                                if (aBouche_Conduit is COMETH.COMETH_Data_Bouche_Conduit_Repris)
                                {
                                    (aBouche_Conduit as COMETH.COMETH_Data_Bouche_Conduit_Repris).Qv_rep_fuites *= tempRegul;
                                }
                                else if (aBouche_Conduit is COMETH.COMETH_Data_Bouche_Conduit_Soufflage)
                                {
                                    // Supply outlets are rejected under low pressure. The
                                    // exception names this outlet and its Type_Bouche_Conduit
                                    // field.
                                    throw new RT_Data_Exception("Une basse pression ne peut pas être de type soufflage", aRT_Bouche, "Type_Bouche_Conduit");
                                }
                            }
                        }

                        // This check is reached only after element 0 has already been read above.
                        if (aBouche_Conduit_Collection.Count == 0)
                        {
                            throw new RT_Data_Exception("Un système de ventilation double flux doit être connecté au minimum à une une bouche conduit");
                        }

                        // As in the non-residential case, the first outlet alone chooses between
                        // extract and supply fan powers.
                        COMETH.COMETH_Data_Bouche_Conduit aBouche_Conduit_2 = (
                            (COMETH.COMETH_Data_Bouche_Conduit)(
                            all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche_Conduit_Collection[0].Index)));

                        if (aBouche_Conduit_2 is COMETH.COMETH_Data_Bouche_Conduit_Repris)
                        {
                            // Weighted mean: (peak × peak hours + base × remaining hours) / 168.
                            // With peak 30, base 20 and 14 peak hours this gives (420 + 3080) /
                            // 168, about 20.83.
                            aPvent[0] = (a_RT_Data_Ven_Meca.Pvent_pointe_rep * T_occ_tps_occ_regl_global + a_RT_Data_Ven_Meca.Pvent_base_rep * (T_T_occ_tps_occ - T_occ_tps_occ_regl_global)) / T_T_occ_tps_occ;
                            // Residential simple flux uses one value, so the occupied slot copies
                            // the unoccupied one.
                            aPvent[1] = aPvent[0];
                        }
                        else if (aBouche_Conduit_2 is COMETH.COMETH_Data_Bouche_Conduit_Soufflage)
                        {
                            // Same weighting, applied to the supply peak and base powers.
                            aPvent[0] = (a_RT_Data_Ven_Meca.Pvent_pointe_souf * T_occ_tps_occ_regl_global + a_RT_Data_Ven_Meca.Pvent_base_souf * (T_T_occ_tps_occ - T_occ_tps_occ_regl_global)) / T_T_occ_tps_occ;
                            aPvent[1] = aPvent[0];
                        }
                    }

                    // For each zone i, Cvent[i] takes the unoccupied power when IndVentZone[i] is
                    // 0 and the occupied power when it is 1. Any other entry would fall outside
                    // the two-slot array. For example, IndVentZone {0, 1, 1} yields {unoccupied,
                    // occupied, occupied}.
                    for (uint i = 0; i < aTypologie_Base.IndVentZone.Length; i++)
                    {
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Simple_Flux).Cvent[i] = aPvent[aTypologie_Base.IndVentZone[i]];
                    }

                    // The night cooling mode enum is passed on as its integer value. The same five
                    // assignments close every Th_C/Th_EC branch.
                    sortie.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                    // CopyTo writes from index 0, so the destination array must be at least as
                    // long as the source, or the call throws.
                    a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(sortie.Param_Rafnoc_Ete, 0);
                    a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(sortie.Param_Rafnoc_MiSaison, 0);
                    // Night cooling fan powers are copied without change for every system type.
                    sortie.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                    sortie.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;
                }
                else if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT2012.Extensions.RT_Type_Ven_Meca.Double_Flux)
                {
                    // Double flux output. Exchanger efficiency is corrected by certificate and
                    // sensitivity study, then capped at 1.0.
                    sortie = new COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux();
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Index = a_RT_Data_Ven_Meca.Index;
                    
                    // Correction by certificate level: the certificate enum converts to index 0, 1
                    // or 2, giving 0.8, 0.9 or 1.0. A value of 0.85 at index 1 becomes 0.765.
                    double[] factCorrection = new double[] { 0.8, 0.9, 1.0 };
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Epsilon = a_RT_Data_Ven_Meca.Epsilon
                        * factCorrection[(int)a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur];

                    /// si pas de certificat, on prend 50%
                    if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == RT2012.Extensions.RT_Certificat_Efficacite_Echangeur.Pas_De_Certificat)
                    {
                        // The 0.5 limit is applied before the sensitivity factors. A system
                        // without a certificate can therefore still reach 0.575 under the improved
                        // study (0.5 × 1.15).
                        double facteur_Aerau_50 = 0.50;
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Epsilon
                            = Math.Min((sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Epsilon, facteur_Aerau_50);
                    }

                    // The improved study raises efficiency by 15 percent, and the penalised study
                    // below lowers it by 15 percent. At most one of them applies.
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Amelio)
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Epsilon *= 1.15;
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Penal)
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Epsilon *= 0.85;

                    // Upper bound applied last. For example, 0.9 × 1.15 = 1.035 is stored as 1.0.
                    // No lower bound is enforced.
                    if ((sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Epsilon > 1.0)
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Epsilon = 1.0;

                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == RT2012.Extensions.RT_Oui_Non.Oui;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).UA = a_RT_Data_Ven_Meca.UA;
                    // Non-residential buildings copy the four extract and supply, occupied and
                    // unoccupied fan powers as given.
                    if (!(aTypologie_Base is RT2012.Typologie.Typologie_Residentiel))
                    {
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Pventinocc_rep
                            = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Pventocc_rep
                            = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Pventinocc_souf
                            = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Pventocc_souf
                            = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                    }
                    else
                    {
                        // Residential buildings reuse the same 168-hour weighting as the simple
                        // flux case, applied separately to the extract and supply powers.
                        double T_T_occ_tps_occ = 168.0;   // 7 * 24.0;
                        double[] T_T_occ_tps_occ_regl = { 14, 7 };
                        // Reads element 0 of the outlet list, which has no emptiness check in this
                        // branch.
                        double T_occ_tps_occ_regl_global = T_T_occ_tps_occ_regl[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];
                        // The longest peak duration across the outlets wins, as in the simple flux
                        // case.
                        foreach (RT_Data_Bouche_Conduit aRT_Bouche in aBouche_Conduit_Collection)
                            T_occ_tps_occ_regl_global = Math.Max(T_T_occ_tps_occ_regl[(int)aRT_Bouche.Type_Regul_Res], T_occ_tps_occ_regl_global);

                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Pventinocc_rep
                            = (a_RT_Data_Ven_Meca.Pvent_pointe_rep * T_occ_tps_occ_regl_global + a_RT_Data_Ven_Meca.Pvent_base_rep * (T_T_occ_tps_occ - T_occ_tps_occ_regl_global)) / T_T_occ_tps_occ;

                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Pventocc_rep
                            = (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Pventinocc_rep;

                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Pventinocc_souf
                            = (a_RT_Data_Ven_Meca.Pvent_pointe_souf * T_occ_tps_occ_regl_global + a_RT_Data_Ven_Meca.Pvent_base_souf * (T_T_occ_tps_occ - T_occ_tps_occ_regl_global)) / T_T_occ_tps_occ;

                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Pventocc_souf
                            = (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux).Pventinocc_souf;
                    }
                    // Night cooling settings are copied exactly as in the simple flux branch.
                    sortie.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                    a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(sortie.Param_Rafnoc_Ete, 0);
                    a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(sortie.Param_Rafnoc_MiSaison, 0);
                    sortie.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                    sortie.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;
                }
                else if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT2012.Extensions.RT_Type_Ven_Meca.DAC)
                {
                    // This check runs before the output object exists. It fails only when
                    // preheating and precooling are both Oui and the preheat outdoor threshold is
                    // above the precool one. Equal thresholds pass.
                    if (a_RT_Data_Ven_Meca.Is_Prechaud == RT2012.Extensions.RT_Oui_Non.Oui
                        && a_RT_Data_Ven_Meca.Is_Prefroid == RT2012.Extensions.RT_Oui_Non.Oui
                        && a_RT_Data_Ven_Meca.T_ex_prechaud > a_RT_Data_Ven_Meca.T_ex_prefroid)
                    {
                        // The exception names both threshold fields of the input record.
                        throw new RT_Data_Exception("Une température extérieure de préchaud doit être inférieure à une température extérieure de préfroid", a_RT_Data_Ven_Meca, "T_ex_prefroid & T_ex_prechaud");
                    }

                    // DAC output. It shares the double flux efficiency rules and adds preheat,
                    // precool, antifreeze, humidification and emitter handling.
                    sortie = new COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC();
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Index = a_RT_Data_Ven_Meca.Index;

                    // Same certificate correction table and index rule as in the double flux
                    // branch.
                    double[] factCorrection = new double[] { 0.8, 0.9, 1.0 };
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Epsilon = a_RT_Data_Ven_Meca.Epsilon *
                        factCorrection[(int)a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur];
                    /// si pas de certificat, on prend 50%
                    if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == RT2012.Extensions.RT_Certificat_Efficacite_Echangeur.Pas_De_Certificat)
                    {
                        // Efficiency is limited to 0.5 when there is no certificate, before the
                        // sensitivity factors are applied.
                        double facteur_Aerau_50 = 0.50;
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Epsilon
                            = Math.Min((sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Epsilon, facteur_Aerau_50);
                    }

                    // Sensitivity factors of 1.15 and 0.85 are applied in the same order as for
                    // double flux.
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Amelio)
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Epsilon *= 1.15;
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Penal)
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Epsilon *= 0.85;

                    // Efficiency is capped at 1.0 after all the factors.
                    if ((sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Epsilon > 1.0)
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Epsilon = 1.0;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == RT2012.Extensions.RT_Oui_Non.Oui;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Type_CTA_DAC = (COMETH.Moteur.Ven.Ventilation_Mecanique.E_Type_CTA_DAC)a_RT_Data_Ven_Meca.Type_CTA_DAC;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Type_Regulation = (COMETH.Moteur.Ven.Ventilation_Mecanique.E_Type_Regulation)a_RT_Data_Ven_Meca.Type_Regulation;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_aux_AN = a_RT_Data_Ven_Meca.T_aux_AN;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_ENC = a_RT_Data_Ven_Meca.T_ENC;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_ENF = a_RT_Data_Ven_Meca.T_ENF;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).UA = a_RT_Data_Ven_Meca.UA;

                    // When antifreeze is not Oui, a fixed -100 replaces the input limit.
                    if (a_RT_Data_Ven_Meca.Is_Antigel == RT2012.Extensions.RT_Oui_Non.Oui)
                    {
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_sec_h_rep_LIM = a_RT_Data_Ven_Meca.T_sec_h_rep_LIM;
                    }
                    else
                    {
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_sec_h_rep_LIM = -100;
                    }

                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).P_elec_ech = a_RT_Data_Ven_Meca.P_elec_ech;
                    // When preheating is not Oui, a fixed -100.0 setpoint and a 0.0 outdoor
                    // threshold replace the input values.
                    if (a_RT_Data_Ven_Meca.Is_Prechaud == RT2012.Extensions.RT_Oui_Non.Oui)
                    {
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_ex_prechaud = a_RT_Data_Ven_Meca.T_ex_prechaud;
                    }
                    else
                    {
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_cons_prechaud = -100.0;
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_ex_prechaud = 0.0;
                    }
                    // When precooling is not Oui, a setpoint of 100.0 and zero threshold and
                    // sizing values replace the input.
                    if (a_RT_Data_Ven_Meca.Is_Prefroid == RT2012.Extensions.RT_Oui_Non.Oui)
                    {
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_ex_prefroid = a_RT_Data_Ven_Meca.T_ex_prefroid;
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Theta_dim_fr = a_RT_Data_Ven_Meca.Theta_dim_fr;
                    }
                    else
                    {
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_cons_prefroid = 100.0;
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).T_ex_prefroid = 0.0;
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Theta_dim_fr = 0.0;
                    }

                    // The moisture setpoint is passed on only when the ChaudHR option is Oui, and
                    // is 0.0 otherwise.
                    if (a_RT_Data_Ven_Meca.Is_ChaudHR == RT2012.Extensions.RT_Oui_Non.Oui)
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).W_cons = a_RT_Data_Ven_Meca.W_cons;
                    else
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).W_cons = 0.0;

                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Type_Humidification = (COMETH.Moteur.Ven.Ventilation_Mecanique.E_Type_Humidification)a_RT_Data_Ven_Meca.Type_Humidification;
                    // Fan powers use the same split as in double flux: copied as given outside
                    // residential buildings, time-weighted inside them.
                    if (!(aTypologie_Base is RT2012.Typologie.Typologie_Residentiel))
                    {
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Pventinocc_rep
                            = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Pventocc_rep
                            = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Pventinocc_souf
                            = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Pventocc_souf
                            = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                    }
                    else
                    {
                        // The week length in hours is the denominator of the weighting below.
                        double T_T_occ_tps_occ = 168.0;   // 7 * 24.0;

                        // Same two-entry table as in the other branches, indexed by
                        // Type_Regul_Res, which must convert to 0 or 1.
                        double[] T_T_occ_tps_occ_regl = { 14, 7 };
                        // Element 0 is read with no emptiness check in this branch.
                        double T_occ_tps_occ_regl_global = T_T_occ_tps_occ_regl[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];
                        // The largest peak duration among the outlets is kept.
                        foreach (RT_Data_Bouche_Conduit aRT_Bouche in aBouche_Conduit_Collection)
                            T_occ_tps_occ_regl_global = Math.Max(T_T_occ_tps_occ_regl[(int)aRT_Bouche.Type_Regul_Res], T_occ_tps_occ_regl_global);

                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Pventinocc_rep
                            = (a_RT_Data_Ven_Meca.Pvent_pointe_rep * T_occ_tps_occ_regl_global + a_RT_Data_Ven_Meca.Pvent_base_rep * (T_T_occ_tps_occ - T_occ_tps_occ_regl_global)) / T_T_occ_tps_occ;
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Pventocc_rep
                            = (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Pventinocc_rep;

                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Pventinocc_souf
                            = (a_RT_Data_Ven_Meca.Pvent_pointe_souf * T_occ_tps_occ_regl_global + a_RT_Data_Ven_Meca.Pvent_base_souf * (T_T_occ_tps_occ - T_occ_tps_occ_regl_global)) / T_T_occ_tps_occ;

                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Pventocc_souf
                            = (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC).Pventinocc_souf;
                    }

                    // The emitter flag is spread across the system: if any outlet's COMETH object
                    // has an emitter, all of them are marked.
                    bool aBouche_Have_Emetteur = false;
                    foreach (RT_Data_Bouche_Conduit aRT_Bouche in aBouche_Conduit_Collection)
                    {
                        // The lookup uses an as cast, so an element that is not a COMETH outlet
                        // would cause a null dereference here.
                        if ((all_Bouche_Conduit_Collection.GetElementAtIndex(aRT_Bouche.Index) as COMETH.COMETH_Data_Bouche_Conduit).Have_Emetteur)
                        {
                            // One outlet with an emitter is enough, so the scan stops at the first
                            // one.
                            aBouche_Have_Emetteur = true;
                            break;
                        }
                    }
                    // When no outlet has an emitter, the COMETH outlets are left untouched.
                    if (aBouche_Have_Emetteur)
                    {
                        // Sets the flag on the shared COMETH objects, so later code that reads
                        // all_Bouche_Conduit_Collection sees every outlet of this system as having
                        // an emitter.
                        foreach (RT_Data_Bouche_Conduit aRT_Bouche in aBouche_Conduit_Collection)
                        {
                            (all_Bouche_Conduit_Collection.GetElementAtIndex(aRT_Bouche.Index) as COMETH.COMETH_Data_Bouche_Conduit).Have_Emetteur = true;
                        }
                    }

                    // Night cooling settings are copied as in the other branches.
                    sortie.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                    a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(sortie.Param_Rafnoc_Ete, 0);
                    a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(sortie.Param_Rafnoc_MiSaison, 0);
                    sortie.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                    sortie.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;
                }
                else if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT2012.Extensions.RT_Type_Ven_Meca.DAV)
                {
                    // DAV output. Most fields are copied directly. The maximum supply flows are
                    // divided by 3600 after a zero check, and the outlets and night cooling flows
                    // are validated.
                    sortie = new COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV();
                    // Divisor applied to the two maximum supply flows only. For example, an input
                    // of 7200 is stored as 2.
                    double facteurReducDebit = 3600.0;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).Index = a_RT_Data_Ven_Meca.Index;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).Id_Et = a_RT_Data_Ven_Meca.Id_Et;

                    // As in DAC, the moisture setpoint is passed on only when ChaudHR is Oui, and
                    // is 0.0 otherwise.
                    if (a_RT_Data_Ven_Meca.Is_ChaudHR == RT2012.Extensions.RT_Oui_Non.Oui)
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).W_cons = a_RT_Data_Ven_Meca.W_cons;
                    else
                        (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).W_cons = 0.0;
                
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).Type_Humidification = (COMETH.Moteur.Ven.Ventilation_Mecanique.E_Type_Humidification)a_RT_Data_Ven_Meca.Type_Humidification;
                    
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).T_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).T_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).T_ENC = a_RT_Data_Ven_Meca.T_ENC;                    
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).T_ext_T_AN = a_RT_Data_Ven_Meca.T_ext_T_AN;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).T_extref = a_RT_Data_Ven_Meca.T_extref;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).Theta_dim_fr = a_RT_Data_Ven_Meca.Theta_dim_fr;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).Pvent_rep_inocc = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).Pvent_rep_occ = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).Pvent_souf_inocc = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).Pvent_souf_occ = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                    // Both maximum flows must be non-zero before they are divided and stored.
                    // Negative values are not rejected here.
                    if (a_RT_Data_Ven_Meca.Q_souf_cond_max_occ == 0)
                    {
                        // The exception names the occupied maximum supply flow field.
                        throw new RT_Data_Exception("Le débit de soufflage des conduits maximal en occupation ne peut pas être nul", a_RT_Data_Ven_Meca, "Q_souf_cond_max_occ");
                    }
                    // The unoccupied maximum flow gets the same non-zero check.
                    if (a_RT_Data_Ven_Meca.Q_souf_cond_max_inocc == 0)
                    {
                        // The exception names the unoccupied maximum supply flow field.
                        throw new RT_Data_Exception("Le débit de soufflage des conduits maximal en inoccupation ne peut pas être nul", a_RT_Data_Ven_Meca, "Q_souf_cond_max_inocc");
                    }
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).Q_souf_cond_max_occ = a_RT_Data_Ven_Meca.Q_souf_cond_max_occ / facteurReducDebit;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).Q_souf_cond_max_inocc = a_RT_Data_Ven_Meca.Q_souf_cond_max_inocc / facteurReducDebit;
                    (sortie as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV).Type_Ventilateur = (COMETH.Moteur.Ven.Ventilation_Mecanique.E_Type_Ventilateur_DAV)a_RT_Data_Ven_Meca.Type_Ventilateur;
                    
                    /// Test Contrôle "reprise" ou "soufflage" est renseigné pour la préchauffe ventilation
                    bool aBouche_Have_Emetteur = false;
                    // Validates each outlet's preheat flows by outlet type while also looking for
                    // an emitter. The loop leaves at the first outlet with an emitter, so outlets
                    // after it are not validated.
                    foreach (RT_Data_Bouche_Conduit aRT_Bouche in aBouche_Conduit_Collection)
                    {
                        // The COMETH object decides the outlet type, but the flows being checked
                        // are read from the RT outlet.
                        COMETH.COMETH_Data_Bouche_Conduit aBouche_Conduit = (COMETH.COMETH_Data_Bouche_Conduit)
                       (all_Bouche_Conduit_Collection.GetElementAtIndex(aRT_Bouche.Index));

                        // Extract outlets must have non-zero occupied and unoccupied preheat
                        // extract flows.
                        if (aBouche_Conduit is COMETH.COMETH_Data_Bouche_Conduit_Repris)
                        {
                            // Although the flow belongs to the outlet, the exception is raised
                            // against the system record.
                            if (aRT_Bouche.Qv_rep_CH_occ == 0)
                            {
                                throw new RT_Data_Exception("Le débit de reprise pour le préchauffage en occupation ne peut pas être nul", a_RT_Data_Ven_Meca, "Qv_rep_CH_occ");
                            }
                            // The unoccupied preheat extract flow gets the same non-zero check.
                            if (aRT_Bouche.Qv_rep_CH_inocc == 0)
                            {
                                throw new RT_Data_Exception("Le débit de reprise pour le préchauffage en inoccupation ne peut pas être nul", a_RT_Data_Ven_Meca, "Qv_rep_CH_inocc");
                            }
                        }
                        else if (aBouche_Conduit is COMETH.COMETH_Data_Bouche_Conduit_Soufflage)
                        {
                            // Supply outlets must have non-zero occupied and unoccupied preheat
                            // supply flows. Outlets of any other type are not checked.
                            if (aRT_Bouche.Qv_souf_CH_occ == 0)
                            {
                                throw new RT_Data_Exception("Le débit de soufflage pour le préchauffage en occupation ne peut pas être nul", a_RT_Data_Ven_Meca, "Qv_souf_CH_occ");
                            }
                            // The unoccupied preheat supply flow gets the same non-zero check.
                            if (aRT_Bouche.Qv_souf_CH_inocc == 0)
                            {
                                throw new RT_Data_Exception("Le débit de soufflage pour le préchauffage en inoccupation ne peut pas être nul", a_RT_Data_Ven_Meca, "Qv_souf_CH_inocc");
                            }
                        }

                        // This test comes after the flow checks, so the outlet that stops the loop
                        // is still validated.
                        if (aBouche_Conduit.Have_Emetteur)
                        {
                            // Remembers that an emitter was found, for the step that spreads the
                            // flag to every outlet.
                            aBouche_Have_Emetteur = true;
                            // Leaving here skips validation of any remaining outlets.
                            break;
                        }
                    }
                    // Spreads the emitter flag to every outlet of the system, as in the DAC
                    // branch.
                    if (aBouche_Have_Emetteur)
                    {
                        // Writes into the shared COMETH objects, so the flag outlives this call.
                        foreach (RT_Data_Bouche_Conduit aRT_Bouche in aBouche_Conduit_Collection)
                        {
                            (all_Bouche_Conduit_Collection.GetElementAtIndex(aRT_Bouche.Index) as COMETH.COMETH_Data_Bouche_Conduit).Have_Emetteur = true;
                        }
                    }

                    // When night cooling is enabled, the extract and supply night cooling flows
                    // summed over this system's outlets must each fall within a band set by the
                    // occupied maximum supply flow.
                    if (a_RT_Data_Ven_Meca.Is_Rafnoc != RT2012.Extensions.RT_Type_Rafnoc.Pas_De_Rafnoc)
                    {
                        // Running total of the extract night cooling flow.
                        double q_rep_min_occ = 0;
                        // Running total of the supply night cooling flow.
                        double q_souf_min_occ = 0;
                        // Outlets attached to another mechanical system are skipped even if they
                        // appear in the list.
                        foreach (RT_Data_Bouche_Conduit aRT_Bouche in aBouche_Conduit_Collection)
                        {
                            // Only outlets whose system id equals this record's Index are counted.
                            if (aRT_Bouche.Id_Systeme_Mecanique == a_RT_Data_Ven_Meca.Index)
                            {
                                // The night cooling flows are read from the COMETH object, not
                                // from the RT outlet.
                                COMETH.COMETH_Data_Bouche_Conduit aBouche_Conduit = (COMETH.COMETH_Data_Bouche_Conduit)
                                (all_Bouche_Conduit_Collection.GetElementAtIndex(aRT_Bouche.Index));

                                // Extract outlets add to the extract total.
                                if (aBouche_Conduit is COMETH.COMETH_Data_Bouche_Conduit_Repris)
                                {
                                    // Adds this extract outlet's Qrep_rafnoc to the extract total.
                                    q_rep_min_occ += (aBouche_Conduit as COMETH.COMETH_Data_Bouche_Conduit_Repris).Qrep_rafnoc;
                                }
                                else if (aBouche_Conduit is COMETH.COMETH_Data_Bouche_Conduit_Soufflage)
                                {
                                    // Adds this supply outlet's Qsouf_rafnoc to the supply total.
                                    q_souf_min_occ += (aBouche_Conduit as COMETH.COMETH_Data_Bouche_Conduit_Soufflage).Qsouf_rafnoc;
                                }
                            }
                        }
                        // Only the extract total is made positive. A supply total that sums to a
                        // negative number stays negative and fails the check below.
                        q_rep_min_occ = Math.Abs(q_rep_min_occ);
                        // The band is (0.5 × Qmax, Qmax], where Qmax is the raw occupied input
                        // flow, not the value divided by 3600. With Qmax 1000, an extract sum of
                        // -600 becomes 600 and passes, while 500 fails because the lower bound is
                        // strict. The negated form also rejects NaN.
                        if (!(q_rep_min_occ > 0.5 * a_RT_Data_Ven_Meca.Q_souf_cond_max_occ) || !(q_rep_min_occ <= a_RT_Data_Ven_Meca.Q_souf_cond_max_occ))
                        {
                            // Raised without naming a field or object.
                            throw new RT_Data_Exception("Le Débit volumique total spécifique repris le dispositif de ventilation en présence de rafraichissement nocturne, est en dehors des bornes définies");
                        }
                        // The supply total must satisfy the same band.
                        if (!(q_souf_min_occ > 0.5 * a_RT_Data_Ven_Meca.Q_souf_cond_max_occ) || !(q_souf_min_occ <= a_RT_Data_Ven_Meca.Q_souf_cond_max_occ))
                        {
                            // Raised without naming a field or object.
                            throw new RT_Data_Exception("Le Débit volumique total spécifique soufflé le dispositif de ventilation en présence de rafraichissement nocturne, est en dehors des bornes définies");
                        }
                    }
                    // Night cooling settings are copied last, as in the other three branches.
                    sortie.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                    // The destination array must be at least as long as the input array, or CopyTo
                    // throws.
                    a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(sortie.Param_Rafnoc_Ete, 0);
                    a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(sortie.Param_Rafnoc_MiSaison, 0);
                    // Night cooling fan powers are copied without change.
                    sortie.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                    sortie.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;
                }
            }
            else
            {
                // Modes other than Th_B, Th_EB, Tic_ref, Th_C and Th_EC stop here.
                throw new NotImplementedException();
            }

            // Returns the ventilation object built for the matched case, or null when no
            // ventilation type matched under Th_C or Th_EC.
            return sortie;
        }

        #endregion Ventilation Mécanique
    }
}
