/*
 * Converts ventilation input data into calculation-engine objects, and works out reference solar
 * factors for glazing. Double-flux mechanical ventilation is copied with a derated and clamped
 * exchanger efficiency, and residential typologies also get a time-averaged fan power. A hybrid
 * ventilation system is built by scanning every group of a zone for natural or hybrid vents linked
 * to one mechanical system. Each linked vent is converted into a conduit object, which validates
 * the mechanical schedule vectors and computes weekly-averaged flows. GetIHeberg classifies the
 * typology and writes its I_Hebergement flag as a side effect, and the solar-factor method reads
 * the climate zone from the shared simulation singleton.
 */
using System;
using System.Collections.Generic;
using static System.Math;
using COMETH.Data.Entree.Bat;
using COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique;
using COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride;
using RT2012.Entree.Ven;
using RT2012.Extensions;
using RT2012.Typologie;
using RT2012.Extensions.Enums;
using COMETH;

namespace RT2012.Prepro_RT
{
    internal partial class Prepro_RT_Service : COMETH.COMETH_Objet
    {
        #region COMETH_Data_Ventilation_Mecanique COMETH_Data.Convert_Data_Ventilation_Mecanique(RT_Data_Zone)
        /// <summary>
        /// Returns a new double-flux object built from the input exchanger. The efficiency is
        /// derated, then capped, then adjusted for a sensitivity study, and finally clamped, and
        /// that order of steps sets the result. When the typology is residential,
        /// aBouche_Conduit_Collection must hold at least one element, because element 0 is read
        /// unconditionally.
        /// </summary>
        internal COMETH_Data_Ventilation_Mecanique Convert_Data_Ventilation_Mecanique(RT2012.Entree.Bat.RT_Data_Zone aDataZone, IRT_Data_Double_Flux a_RT_Data_Ven_Meca, RT2012.Typologie.Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT2012.Entree.Ven.RT_Data_Bouche_Conduit_Collection aBouche_Conduit_Collection, COMETH.COMETH_Data_Bouche_Conduit_Collection all_Bouche_Conduit_Collection)
        {
            COMETH_Data_VMC_Double_Flux lData = new COMETH_Data_VMC_Double_Flux();
            #region Identification
            lData.Index = a_RT_Data_Ven_Meca.Index;
            lData.Name = a_RT_Data_Ven_Meca.Name;
            #endregion Identification

            // Derating factors indexed by the certificate enum cast to int, so only enum values 0,
            // 1 and 2 are valid; any other value throws IndexOutOfRangeException. For example, an
            // input of 0.85 with factor 0.8 gives 0.68.
            double[] lTabEpsilon = { 0.8, 0.9, 1.0 };
            #region Paramètres des échangeurs double-flux
            lData.Epsilon = a_RT_Data_Ven_Meca.Epsilon * lTabEpsilon[(int)a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur];
            // For a declared (uncertified) efficiency the derated value is capped at 0.5, so 0.75
            // after derating becomes 0.5, while 0.4 is kept.
            if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Declaree)
            {
                double lEpsilon_Max = 0.5;
                // The cap comes before the sensitivity multiplier, so in an improved-ventilation
                // study a capped 0.5 becomes 0.575. The final clamp only limits the value to 1.0,
                // for example 0.9 × 1.15 = 1.035 → 1.0.
                lData.Epsilon = Min(lData.Epsilon, lEpsilon_Max);
            }
            //Etude de sensibilité supplémentaire
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Amelio)
                lData.Epsilon *= 1.15;
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Penal)
                lData.Epsilon *= 0.85;
            //En fait, on a pas le droit à une efficacité supérieure à 100%
            if (lData.Epsilon > 1.0)
                lData.Epsilon = 1.0;
            // The remaining exchanger, bypass and climatic-well fields are copied without change.
            lData.Id_Et = a_RT_Data_Ven_Meca.Id_Et;
            // The yes/no enum becomes a bool that is true only for Oui.
            lData.Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == RT_Oui_Non.Oui;
            lData.T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
            lData.T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
            lData.T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
            lData.T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
            lData.Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
            lData.Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
            lData.Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;
            lData.UA = a_RT_Data_Ven_Meca.UA;
            #endregion Paramètres des échangeurs double-flux

            // Only residential typologies set the four Pvent fields below; for other typologies
            // they keep whatever COMETH_Data_VMC_Double_Flux holds after construction.
            if (aTypologie_Base is Typologie_Residentiel)
            {
                #region Puissance et surpuissance pour typologies résidentielles
                // 168 is the number of hours in a week (7 × 24) and serves as the averaging
                // period.
                double lNombre_Heures_Semaine_Occ = 168.0;
                // Weekly peak hours indexed by Type_Regul_Res cast to int: index 0 gives 14 h and
                // index 1 gives 7 h, and any other value is out of range.
                double[] lTabNombre_Heures_Semaine_Pointe = { 14.0, 7.0 };
                // Seeded from element 0, then the loop keeps the maximum over all outlets. If any
                // outlet maps to index 0, the whole system uses 14 peak hours.
                double lNombre_Heures_Semaine_Pointe = lTabNombre_Heures_Semaine_Pointe[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];
                foreach (RT_Data_Bouche_Conduit lBouche_Conduit in aBouche_Conduit_Collection)
                {
                    lNombre_Heures_Semaine_Pointe = Math.Max(lTabNombre_Heures_Semaine_Pointe[(int)lBouche_Conduit.Type_Regul_Res], lNombre_Heures_Semaine_Pointe);
                }

                // Time-weighted weekly average of peak and base extraction power. With peak 50,
                // base 20 and 14 peak hours: (50 × 14 + 20 × 154) / 168 = 3780 / 168 = 22.5.
                lData.Pventinocc_rep = (a_RT_Data_Ven_Meca.Pvent_pointe_rep * lNombre_Heures_Semaine_Pointe + a_RT_Data_Ven_Meca.Pvent_base_rep * (lNombre_Heures_Semaine_Occ - lNombre_Heures_Semaine_Pointe)) / lNombre_Heures_Semaine_Occ;
                // Occupied and unoccupied periods receive the same averaged value, and the same
                // holds for supply below.
                lData.Pventocc_rep = lData.Pventinocc_rep;

                lData.Pventinocc_souf = (a_RT_Data_Ven_Meca.Pvent_pointe_souf * lNombre_Heures_Semaine_Pointe + a_RT_Data_Ven_Meca.Pvent_base_souf * (lNombre_Heures_Semaine_Occ - lNombre_Heures_Semaine_Pointe)) / lNombre_Heures_Semaine_Occ;
                lData.Pventocc_souf = lData.Pventinocc_souf;
                #endregion Puissance et surpuissance pour typologies résidentielles
            }

            #region Paramètres de la ventilation naturelle d'appoint
            // The night-ventilation flag is passed on as the integer value of its enum.
            lData.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Raf_noc;
            // Array.CopyTo throws ArgumentException if the destination array on the new object is
            // shorter than the input array.
            a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(lData.Param_Rafnoc_Ete, 0);
            a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(lData.Param_Rafnoc_MiSaison, 0);
            lData.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
            lData.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;
            #endregion Paramètres de la ventilation naturelle d'appoint
            return lData;
        }
        #endregion COMETH_Data_Ventilation_Mecanique COMETH_Data.Convert_Data_Ventilation_Mecanique(RT_Data_Zone)

        #region COMETH_Data_Ventilation_Naturelle_Hybride Convert_Data_Ventilation_Naturelle_Hybride(RT_Data_Ventilation_Mecanique a_RT_Data_Ventilation_Mecanique, RT_Data_Zone aRT_Data_Zone, Typologie_Base aTypologie_Base, double aHauteurZone)
        /// <summary>
        /// Conversion d'un RT_Data_Ventilation_Mecanique en COMETH_Data_Ventilation_Naturelle_Hybride
        /// </summary>
        /// <param name="a_RT_Data_Ventilation_Mecanique"></param>
        /// <param name="aRT_Data_Zone"></param>
        /// <param name="aTypologie_Base"></param>
        /// <param name="aHauteurZone"></param>
        /// <returns></returns>
        internal COMETH_Data_Ventilation_Naturelle_Hybride Convert_Data_Ventilation_Naturelle_Hybride(RT_Data_Ventilation_Mecanique a_RT_Data_Ventilation_Mecanique, RT2012.Entree.Bat.RT_Data_Zone aRT_Data_Zone, Typologie_Base aTypologie_Base, double aHauteurZone)
        {
            // Builds one hybrid-system object for one mechanical system. It gathers every linked
            // conduit across the zone's groups, enforces a single ventilation type, and copies the
            // switching vectors, the power matrix and the start/stop hours.
            COMETH_Data_Ventilation_Naturelle_Hybride lData_Ventilation_Naturelle_Hybride = new COMETH_Data_Ventilation_Naturelle_Hybride();
            //Vérification que tous les types des ventilations naturelles hybride sont identiques
            lData_Ventilation_Naturelle_Hybride.Index = a_RT_Data_Ventilation_Mecanique.Index;

            // Types of the linked vents are collected in scan order, so element 0 is the type of
            // the first matching vent found.
            List<E_Type_Ventilation_NatHyb> lTypes_Ventilation_Naturelle_Hybride = new List<E_Type_Ventilation_NatHyb>(0);
            // Every hybrid vent in every group of the zone is scanned. Only vents whose
            // Id_Systeme_Mecanique matches this mechanical system get a converted conduit, and
            // only their types are collected.
            foreach (RT2012.Entree.Bat.RT_Data_Groupe aGroupe in aRT_Data_Zone.Groupe_Collection)
            {
                foreach (RT_Data_Ventilation_Naturelle_Hybride lVHybride in aGroupe.Ventilation_Naturelle_Hybride_Collection)
                {
                    if(lVHybride.Id_Systeme_Mecanique == a_RT_Data_Ventilation_Mecanique.Index)
                    {
                        // Each conduit gets its own group's index and the zone height. Any
                        // validation failure inside the conversion aborts the whole method.
                        lData_Ventilation_Naturelle_Hybride.Conduit_Ventilation_Naturelle_Hybride_Collection.Add(Convert_Dat_Ventilation_Naturelle_Hybridea(lVHybride, a_RT_Data_Ventilation_Mecanique, aTypologie_Base, aGroupe.Index, aHauteurZone));
                        lTypes_Ventilation_Naturelle_Hybride.Add(lVHybride.id_type_vent);
                    }
                }
            }

            // All collected types must equal the first one. One assisted vent and one non-assisted
            // vent linked to this system make the conversion throw.
            foreach (var lType in lTypes_Ventilation_Naturelle_Hybride) 
            {
                if (lType != lTypes_Ventilation_Naturelle_Hybride[0])
                    throw new InputDataException("Des ventilations naturelles assistées et non assistée sont raccordées à la même ventilation mécanique. Ceci est impossible, elles doivent toutes être du même type", a_RT_Data_Ventilation_Mecanique);
            }

            // Element 0 is read only when at least one vent is linked to this system.
            if (lTypes_Ventilation_Naturelle_Hybride.Count > 0)
                lData_Ventilation_Naturelle_Hybride.id_type_vent = lTypes_Ventilation_Naturelle_Hybride[0];

            #region Paramètres de gestion de la ventilation hybride
            // DimArrays must run before the copies below, because those copies write into the
            // arrays it sizes from the wind-speed and outdoor-temperature vector lengths.
            lData_Ventilation_Naturelle_Hybride.DimArrays(a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length, a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length);
            a_RT_Data_Ventilation_Mecanique.V_vent_reg.CopyTo(lData_Ventilation_Naturelle_Hybride.V_vent_reg, 0);
            a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.CopyTo(lData_Ventilation_Naturelle_Hybride.Theta_ext_reg, 0);

            // Array.Copy on a two-dimensional array copies Length elements in row-major order, so
            // the destination matrix needs at least as many elements as the input.
            Array.Copy(a_RT_Data_Ventilation_Mecanique.Pvent, lData_Ventilation_Naturelle_Hybride.Pvent, a_RT_Data_Ventilation_Mecanique.Pvent.Length);
            lData_Ventilation_Naturelle_Hybride.Pvent_pointe = a_RT_Data_Ventilation_Mecanique.Pvent_pointe;

            // The first elements become the switching thresholds. The conduit checks require wind
            // speeds to be non-increasing and temperatures non-decreasing, so these are the
            // largest speed and the lowest temperature. Those checks run only for hybrid-assisted
            // conduits, so with none linked an empty vector fails here with an index exception.
            lData_Ventilation_Naturelle_Hybride.Theta_hyb = a_RT_Data_Ventilation_Mecanique.Theta_ext_reg[0];
            lData_Ventilation_Naturelle_Hybride.V_vent_hyb = a_RT_Data_Ventilation_Mecanique.V_vent_reg[0];

            // The schedule origin selects the source of the hours: the technical approval copies
            // H_gd from input, the defaults fill fixed values by typology, and any other origin
            // throws.
            if (a_RT_Data_Ventilation_Mecanique.Origine_Horaire == E_Origine_Horaires_Ven_Hyb.Avis_Technique)
            {
                a_RT_Data_Ventilation_Mecanique.H_gd.CopyTo(lData_Ventilation_Naturelle_Hybride.H_gd, 0);
            }
            else if (a_RT_Data_Ventilation_Mecanique.Origine_Horaire == E_Origine_Horaires_Ven_Hyb.Donnees_Par_Defaut)
            {
                #region Heures de mise en route et arrêt de l'assistance mécanique
                // Per the region title, the four entries are start and stop hours of two periods.
                // Houses get two one-hour spans (11–12 and 18–19), and other residential
                // typologies get two two-hour spans.
                if (aTypologie_Base is Typologie_Maison_Individuelle)
                {
                    //On utilise les valeurs par défaut
                    lData_Ventilation_Naturelle_Hybride.H_gd[0] = 11;
                    lData_Ventilation_Naturelle_Hybride.H_gd[1] = 12;
                    lData_Ventilation_Naturelle_Hybride.H_gd[2] = 18;
                    lData_Ventilation_Naturelle_Hybride.H_gd[3] = 19;
                }
                else
                {
                    //On utilise les valeurs par défaut
                    lData_Ventilation_Naturelle_Hybride.H_gd[0] = 11;   //J8 de RT_MPFImmeuble.exe
                    lData_Ventilation_Naturelle_Hybride.H_gd[1] = 13;   //J9 de RT_MPFImmeuble.exe
                    lData_Ventilation_Naturelle_Hybride.H_gd[2] = 18;   //J15 de RT_MPFImmeuble.exe
                    lData_Ventilation_Naturelle_Hybride.H_gd[3] = 20;   //J16 de RT_MPFImmeuble.exe
                }
                #endregion Heures de mise en route et arrêt de l'assistance mécanique
            }
            else
                throw new RT2012.Extensions.InputDataException("Origine horaire de la gestion de l'assistance mécanique inconnue", a_RT_Data_Ventilation_Mecanique, nameof(a_RT_Data_Ventilation_Mecanique.Origine_Horaire));



            #endregion Paramètres de gestion de la ventilation hybride



            return lData_Ventilation_Naturelle_Hybride;
        }
        #endregion COMETH_Data_Ventilation_Naturelle_Hybride Convert_Data_Ventilation_Naturelle_Hybride(RT_Data_Zone)

        #region COMETH_Data_Conduit_Ventilation_Naturelle_Hybride Convert_Dat_Ventilation_Naturelle_Hybridea(RT_Data_Ventilation_Naturelle_Hybride, RT_Data_Ventilation_Mecanique, Typologie_Base aTypologie_Base, int aGroupe_Index, double aHauteurZone)
        /// <summary>
        /// Conversion d'un RT_Data_Ventilation_Naturelle_Hybride en COMETH_Data_Conduit_Ventilation_Naturelle_Hybride
        /// </summary>
        /// <param name="a_RT_Data_Ventilation_Naturelle_Hybride"></param>
        /// <param name="a_RT_Data_Ventilation_Mecanique"></param>
        /// <param name="aTypologie_Base"></param>
        /// <param name="aGroupe_Index"></param>
        /// <param name="aHauteurZone"></param>
        /// <returns></returns>
        internal COMETH_Data_Conduit_Ventilation_Naturelle_Hybride Convert_Dat_Ventilation_Naturelle_Hybridea(RT2012.Entree.Ven.RT_Data_Ventilation_Naturelle_Hybride a_RT_Data_Ventilation_Naturelle_Hybride, RT_Data_Ventilation_Mecanique a_RT_Data_Ventilation_Mecanique, RT2012.Typologie.Typologie_Base aTypologie_Base, int aGroupe_Index, double aHauteurZone)
        {
            // Weekly peak-hour count used as a weight over 168 h: 14 for a single house and 28 for
            // other residential typologies. For a hybrid-assisted vent whose schedule comes from
            // the technical approval, it is replaced by Dugd, and that new value also feeds
            // A_bouche_eq below.
            int lTypeHeberg = 0;

            COMETH_Data_Conduit_Ventilation_Naturelle_Hybride lData_Ventilation_Naturelle_Hybride = new COMETH_Data_Conduit_Ventilation_Naturelle_Hybride();
            // Non-residential typologies are rejected before any field of the result is set.
            if (!(aTypologie_Base is Typologie_Residentiel))
                throw new InputDataException("Il n'est pas possible d'avoir des ventilations naturelles dans une typologie autre que résidentielle (maison individuelle ou logement collectif", a_RT_Data_Ventilation_Naturelle_Hybride);

            if (aTypologie_Base is Typologie_Maison_Individuelle)
                lTypeHeberg = 14;
            else
                lTypeHeberg = 28;


            lData_Ventilation_Naturelle_Hybride.Groupe_Index = aGroupe_Index;

            // The reference pressure difference is 20. It is the base of the 0.667 leak power law
            // and the 0.5 orifice law below.
            double lDPref = 0.0;
            lDPref = 20.0;
            lData_Ventilation_Naturelle_Hybride.dP_ref = lDPref;

            lData_Ventilation_Naturelle_Hybride.A_cond = a_RT_Data_Ventilation_Naturelle_Hybride.A_cond;
            lData_Ventilation_Naturelle_Hybride.Nid = a_RT_Data_Ventilation_Naturelle_Hybride.Nid;

            // dP_bea is copied as is, while Qv_bea is converted from per-hour to per-second values
            // just below.
            a_RT_Data_Ventilation_Naturelle_Hybride.dP_bea.CopyTo(lData_Ventilation_Naturelle_Hybride.dP_bea, 0);

            //Conversion Qv refs m^3/h => m^3/s
            for (int i = 0; i < a_RT_Data_Ventilation_Naturelle_Hybride.Qv_bea.Length; i++)
                lData_Ventilation_Naturelle_Hybride.Qv_bea[i] = a_RT_Data_Ventilation_Naturelle_Hybride.Qv_bea[i] / 3600.0;

            lData_Ventilation_Naturelle_Hybride.Ratfuite_vc = a_RT_Data_Ventilation_Naturelle_Hybride.Ratfuite_vc;
            // Crdbnr is fixed at 1.0 and is not read from input.
            lData_Ventilation_Naturelle_Hybride.Crdbnr = 1.0;

            #region Coefficients
            // For every deperdition class except the technical-approval component, the coefficient
            // comes from this table by enum index (0 → 1.25, 1 → 1.1). For that component, the
            // user value Cdep_Value is used instead.
            double[] lTabCdep = { 1.25, 1.1 };
            //Colonne 9 du Tableau 33 des RT_MPFMaisons.pdf
            double[] lTabKres = { 0.027 * Pow(10, -3), 0.009 * Pow(10, -3), 0.003 * Pow(10, -3), 0.0675 * Pow(10, -3) };
            double lCdep;
            if (a_RT_Data_Ventilation_Naturelle_Hybride.Cdep != E_Ventil_Deperdition.Composant_ATec_ou_equivalent)
                lCdep = lTabCdep[(int)a_RT_Data_Ventilation_Naturelle_Hybride.Cdep];
            else
                lCdep = a_RT_Data_Ventilation_Naturelle_Hybride.Cdep_Value;
            // Kres is indexed by the airtightness class cast to int, so only classes 0 to 3 are
            // valid; class 0 gives 0.027 × 10⁻³ = 2.7 × 10⁻⁵.
            double lKres = lTabKres[(int)a_RT_Data_Ventilation_Naturelle_Hybride.Classe_Etancheite];

            lData_Ventilation_Naturelle_Hybride.Cdep = lCdep;
            lData_Ventilation_Naturelle_Hybride.Kres = lKres;
            #endregion Coefficients

            lData_Ventilation_Naturelle_Hybride.id_type_bouche = a_RT_Data_Ventilation_Naturelle_Hybride.id_type_bouche;
            // Lambda_cond, X_coud and V_vent_ref below are fixed constants and ignore the input
            // object.
            lData_Ventilation_Naturelle_Hybride.Lambda_cond = 0.05;
            lData_Ventilation_Naturelle_Hybride.X_coud = 1.15;
            // Each speed must be at least the previous one, so [1, 3, 2] throws before anything is
            // copied. Arrays of length 0 or 1 always pass.
            for (int i = 1; i < a_RT_Data_Ventilation_Naturelle_Hybride.v_cond.Length; i++)
            {
                if (a_RT_Data_Ventilation_Naturelle_Hybride.v_cond[i] < a_RT_Data_Ventilation_Naturelle_Hybride.v_cond[i - 1])
                    throw new InputDataException("Le tableau des vitesses d'air dans le conduit n'est pas valide car il n'est pas strictement croissant", a_RT_Data_Ventilation_Naturelle_Hybride, nameof(a_RT_Data_Ventilation_Naturelle_Hybride.v_cond));
            }
            a_RT_Data_Ventilation_Naturelle_Hybride.v_cond.CopyTo(lData_Ventilation_Naturelle_Hybride.v_cond, 0);

            // C_extr and Epsilon_Extr are copied unchanged from the input vent.
            a_RT_Data_Ventilation_Naturelle_Hybride.C_extr.CopyTo(lData_Ventilation_Naturelle_Hybride.C_extr, 0);
            lData_Ventilation_Naturelle_Hybride.V_vent_ref = 8.0;
            lData_Ventilation_Naturelle_Hybride.Epsilon_Extr = a_RT_Data_Ventilation_Naturelle_Hybride.Epsilon_Extr;

            // For a building without overnight occupancy and a zone height above 3 m, the motor
            // height is zone height + 2 m. Otherwise it is conduit height + 2 m. GetIHeberg also
            // writes I_Hebergement on the typology as a side effect.
            if (aHauteurZone> 3.0 && GetIHeberg(aTypologie_Base) != 1)
                lData_Ventilation_Naturelle_Hybride.h_mot = aHauteurZone + 2.0;
            else
                lData_Ventilation_Naturelle_Hybride.h_mot = a_RT_Data_Ventilation_Naturelle_Hybride.h_cond + 2.0;

            #region Paramètres de gestion de la ventilation hybride
            // Only hybrid-assisted vents validate the mechanical data and get the two negative
            // flow terms. Purely natural vents skip this block, so a null mechanical system is
            // accepted for them.
            if (a_RT_Data_Ventilation_Naturelle_Hybride.id_type_vent == E_Type_Ventilation_NatHyb.Ventilation_Hybride)
            {
                if (a_RT_Data_Ventilation_Mecanique == null)
                    throw new InputDataException("Vous avez oublié de spécifier la assistance mécanique associée à votre ventilation hybride", a_RT_Data_Ventilation_Naturelle_Hybride, nameof(a_RT_Data_Ventilation_Naturelle_Hybride.Id_Systeme_Mecanique));

                //Durée d'utilisation de l'assistance mécanique pour la saison de chauffe
                if (a_RT_Data_Ventilation_Mecanique.Origine_Horaire == E_Origine_Horaires_Ven_Hyb.Avis_Technique)
                {
                    // With a technical-approval schedule, the declared assistance duration Dugd
                    // replaces the typology default as the weekly peak-hour weight.
                    lTypeHeberg = a_RT_Data_Ventilation_Mecanique.Dugd;
                }

                #region contrôles des vitesses de vent et températures extérieures pour le basculement de la ventilation hybride
                // Together with the ordering check below, testing only the last (smallest) element
                // for sign makes every value non-negative. An empty vector is rejected first, so
                // the last-index access is valid.
                if (a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length < 1)
                    throw new InputDataException("Le vecteur des vitesses de vent doit possèder au moins une valeur", a_RT_Data_Ventilation_Mecanique, nameof(a_RT_Data_Ventilation_Mecanique.V_vent_reg));
                if (a_RT_Data_Ventilation_Mecanique.V_vent_reg[a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length - 1] < 0)
                    throw new InputDataException("Le vecteur des vitesses de vent prises en compte pour le basculement de la ventilation hybride n'est pas valide car il y a des valeurs négatives", a_RT_Data_Ventilation_Mecanique, "V_vent_reg");

                for (int i = 1; i < a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length; i++)
                {
                    if (a_RT_Data_Ventilation_Mecanique.V_vent_reg[i] > a_RT_Data_Ventilation_Mecanique.V_vent_reg[i - 1])
                        throw new InputDataException("Le vecteur des vitesses de vent prises en compte pour le basculement de la ventilation hybride n'est pas valide car il n'est pas décroissant", a_RT_Data_Ventilation_Mecanique, "V_vent_reg");
                }

                // Outdoor temperatures must be non-empty and non-decreasing, so [−5, 0, 10] passes
                // and [0, −5] throws.
                if (a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length < 1)
                    throw new InputDataException("Le vecteur des températures extérieures doit possèder au moins une valeur", a_RT_Data_Ventilation_Mecanique, "Theta_ext_reg");
                for (int i = 1; i < a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length; i++)
                {
                    if (a_RT_Data_Ventilation_Mecanique.Theta_ext_reg[i] < a_RT_Data_Ventilation_Mecanique.Theta_ext_reg[i - 1])
                        throw new InputDataException("Le vecteur des températures extérieures prises en compte pour le basculement de la ventilation hybride n'est pas valide car il n'est pas croissant", a_RT_Data_Ventilation_Mecanique, "Theta_ext_reg");
                }
                // Pvent rows follow wind speeds and columns follow temperatures; for example, 3
                // speeds and 2 temperatures require a [3, 2] matrix.
                if (a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length != a_RT_Data_Ventilation_Mecanique.Pvent.GetLength(0) || a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length != a_RT_Data_Ventilation_Mecanique.Pvent.GetLength(1))
                    throw new InputDataException("La matrice de puissance de l'assistance mécanique de ventilation n'a pas la bonne dimension", a_RT_Data_Ventilation_Mecanique, nameof(a_RT_Data_Ventilation_Mecanique.Pvent));
                #endregion contrôles des vitesses de vent et températures extérieures pour le basculement de la ventilation hybride

                // Weekly-averaged extraction flow, negated and converted from per-hour to
                // per-second by the 3600 factor. With Cdep 1.25, weight 14, peak 100 and base 40:
                // −1.25 × (1400 + 6160) / 604800 = −0.015625.
                lData_Ventilation_Naturelle_Hybride.Qv_rep_dep_ven_hyb = -lCdep * (lTypeHeberg * a_RT_Data_Ventilation_Naturelle_Hybride.qspec_rep_conv_pointe + (168 - lTypeHeberg) * a_RT_Data_Ventilation_Naturelle_Hybride.qspec_rep_conv_base) / (168.0 * 3600.0);
                // Leak flow through the conduit follows a 0.667 power law of the reference
                // pressure, and 20^0.667 ≈ 7.376. With Nid 1, Kres 2.7e-5 and A_cond 10, the
                // result is about −0.00199.
                lData_Ventilation_Naturelle_Hybride.Qv_rep_fuite_ven_hyb = -a_RT_Data_Ventilation_Naturelle_Hybride.Nid * lKres * a_RT_Data_Ventilation_Naturelle_Hybride.A_cond * Pow(lDPref, 0.667);
            }
            #endregion Paramètres de gestion de la ventilation hybride

            #region Type de bouches
            // Only self-regulating outlets get the equivalent area and the two reference flows;
            // for other outlet types these fields are not set here.
            if (a_RT_Data_Ventilation_Naturelle_Hybride.id_type_bouche == E_Type_Bouche_Extraction.Bouche_Autoreglable)
            {
                //Surface de sections de bouches d'extraction corrigées de la ventilation hybride, moyennée sur 7*24h = 168h
                //Conversion cm^2 => m^2
                lData_Ventilation_Naturelle_Hybride.A_bouche_eq = 0.0001 / 168.0 * (lTypeHeberg * a_RT_Data_Ventilation_Naturelle_Hybride.A_sect_pointe + (168 - lTypeHeberg) * a_RT_Data_Ventilation_Naturelle_Hybride.A_sect_base);
                // The same leak law as above, but positive and without the Nid factor.
                lData_Ventilation_Naturelle_Hybride.Qv_fuites_Pref = lKres * a_RT_Data_Ventilation_Naturelle_Hybride.A_cond * Pow(lDPref, 0.667);
                // Orifice flow with coefficient 0.68: 0.68 × √(2 / 1.2) × √20 ≈ 3.926 × area. With
                // peak 50 cm², base 30 cm² and weight 14, the area is 5320 / 168 × 0.0001 ≈
                // 0.003167, which gives about 0.0124.
                lData_Ventilation_Naturelle_Hybride.Qv_bouche_Pref = 0.68 * lData_Ventilation_Naturelle_Hybride.A_bouche_eq * Pow(2.0 / 1.2, 0.5) * Pow(lDPref, 0.5);
            }
            // The cross-section comes from the perimeter as if the conduit were circular, P² /
            // (4π). A perimeter of 0.5 gives about 0.0199. This runs for every outlet type.
            lData_Ventilation_Naturelle_Hybride.A_section_cond = Pow(a_RT_Data_Ventilation_Naturelle_Hybride.Per_cond, 2.0) / (4 * PI);
            #endregion Type de bouches



            return lData_Ventilation_Naturelle_Hybride;
        }

        #endregion COMETH_Data_Conduit_Ventilation_Naturelle_Hybride Convert_Dat_Ventilation_Naturelle_Hybridea(RT_Data_Ventilation_Naturelle_Hybride)

        #region Méthode Convert d'une classe RT_Data_Projet ==> en COMETH_Data_Projet

        /// <summary>
        /// Méthode Convert
        /// </summary>
        /// <param name="aRT_Data_Projet"></param>
        /// <returns></returns>
        internal COMETH_Data_Projet Convert(RT_Data_Projet aRT_Data_Projet)
        {
            // The status is raised before the conversion starts, so progress reporting shows the
            // preprocessing step while it runs.
            COMETH.COMETH_Status.Status.Declenche_Status("Pré-traitement des données d'entrée");
            COMETH_Data_Projet lData = Convert_Data_Projet(aRT_Data_Projet);

            return lData;
        }

        #endregion Méthode Convert d'une classe RT_Data_Projet ==> en COMETH_Data_Projet

        #region double[] Convert_Double(float[] aT)
        /// <summary>
        /// Conversion d'un tableau de float en tableau de double
        /// </summary>
        /// <param name="aT"></param>
        /// <returns></returns>
        internal double[] Convert_Double(float[] aT)
        {
            // Each float is widened to double by Array.CopyTo. An empty input gives an empty
            // array, and a null input throws on Length.
            double[] lT = new double[aT.Length];
            aT.CopyTo(lT, 0);

            return lT;
        }
        #endregion double[] Convert_Double(float[] aT)

        #region private int GetIHeberg(Typologie_Base aTypologie_Base)

        /// <summary>
        /// Récupération de l'indicateur d'hébergement
        /// </summary>
        /// <param name="aTypologie_Base"></param>
        /// <returns> si 0 alors mode non hébergement else mode hébergement</returns>
        private int GetIHeberg(RT2012.Typologie.Typologie_Base aTypologie_Base)
        {
            // Returns 1 for typologies with overnight accommodation and 0 otherwise, and writes
            // the same value to TypologieCometh.I_Hebergement on every call. In the conduit
            // conversion it sits after a && test on zone height, so for heights of 3 or less it is
            // not called and the flag is not written there.
            if (aTypologie_Base is Typologie_Residentiel ||
                aTypologie_Base is Typologie_Secondaire_Nuit ||
                aTypologie_Base is Typologie_Foyer_JT ||
                aTypologie_Base is Typologie_CiteU ||
                aTypologie_Base is Typologie_Hotel_1s_Nuit ||
                aTypologie_Base is Typologie_Hotel_2s_Nuit ||
                aTypologie_Base is Typologie_Hotel_3s_Nuit ||
                aTypologie_Base is Typologie_Hotel_4s_Nuit ||
                aTypologie_Base is Typologie_Hotel_4s_Nuit ||
                aTypologie_Base is Typologie_Etablissement_Sanitaire_Avec_Hebergement ||
                aTypologie_Base is Typologie_Hopital_Nuit)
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
        #endregion private int GetIHeberg(Typologie_Base aTypologie_Base)
        #region internal void Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference(double aAlpha, double aBeta, int aLoc_Occ_Pass, int aExpoBr, int aDepartement, E_Classe_Altitude aAltitude, ref double aSw1, ref double aSw2, ref double aSw3, ref double aTli, ref double aTlid)
        /// <summary>
        /// Attribution des valeurs de référence du facteur solaire et de la transmission lumineuse
        /// </summary>
        /// <param name="aAlpha"></param>
        /// <param name="aBeta"></param>
        /// <param name="aLoc_Occ_Pass"></param>
        /// <param name="aExpoBr"></param>
        /// <param name="aDepartement"></param>
        /// <param name="aAltitude"></param>
        /// <param name="aSw1"></param>
        /// <param name="aSw2"></param>
        /// <param name="aSw3"></param>
        /// <param name="aTli"></param>
        /// <param name="aTlid"></param>
        internal void Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference(double aAlpha, double aBeta, int aLoc_Occ_Pass,
                                                                                int aExpoBr, int aDepartement, RT2012.Entree.Eex.E_Classe_Altitude aAltitude,
                                                                                ref double aSw1, ref double aSw2, ref double aSw3, ref double aTli, ref double aTlid)
        {
            // lSw stays 0 when no case matches: an unlisted zone/altitude pair, aExpoBr not 1 and
            // not 2 or more, or a roof-window tilt outside 0–90. In that case all five outputs are
            // 0 except where a branch throws.
            double lSw = 0;
            // The climate zone comes from the shared simulation singleton, not from the
            // parameters, so that singleton must be set before this method is called.
            E_Zone_Climatique lZone_Climatique_SwTli = RT2012.Simu.RT_DonneesSimulations.Instance.Zone_Climatique_ThBC;

            // First group: zones H1A/H2A at any altitude, H1B/H2B above 400 m, and H1C/H2C above
            // 800 m. It has the highest values, and it is the only group that throws on an invalid
            // aLoc_Occ_Pass.
            if ((lZone_Climatique_SwTli == E_Zone_Climatique.H1A || lZone_Climatique_SwTli == E_Zone_Climatique.H2A) ||
                 ((lZone_Climatique_SwTli == E_Zone_Climatique.H1B || lZone_Climatique_SwTli == E_Zone_Climatique.H2B) &&
                   (aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus || aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Superieure_a_800m)) ||
                 ((lZone_Climatique_SwTli == E_Zone_Climatique.H1C || lZone_Climatique_SwTli == E_Zone_Climatique.H2C) &&
                   aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Superieure_a_800m))
            {
                // For vertical bays, an azimuth from 135 to 225 inclusive gives the higher value,
                // then a tilt from 0 up to but not including 30 overrides it. With aExpoBr 1,
                // alpha 180 and beta 45 the result is 0.65; with beta 10 it is 0.25.
                if (aLoc_Occ_Pass == 0) //Baie verticale
                {
                    if (aExpoBr == 1) //Masque lointain
                    {
                        if (135.0 <= aAlpha && aAlpha <= 225.0)
                            lSw = 0.65;
                        else
                            lSw = 0.45;

                        if (0.0 <= aBeta && aBeta < 30.0)
                            lSw = 0.25;
                    }
                    else if (aExpoBr >= 2)
                    {
                        if (135.0 <= aAlpha && aAlpha <= 225.0)
                            lSw = 0.45;
                        else
                            lSw = 0.25;

                        if (0.0 <= aBeta && aBeta < 30.0)
                            lSw = 0.15;
                    }
                }
                else if (aLoc_Occ_Pass == 1) //Velux
                {
                    // For roof windows only the tilt matters: below 30 gives 0.45, 30 to 90 gives
                    // 0.65, and outside 0–90 lSw stays 0.
                    if (0.0 <= aBeta && aBeta < 30.0)
                        lSw = 0.45;
                    else if (30.0 <= aBeta && aBeta <= 90.0)
                        lSw = 0.65;
                }
                else
                    throw new InputDataException("La valeur du Loc_Occ_Pass dans les baies doit être 0 (Faux) ou 1 (Vrai)");
            }

            else if (((lZone_Climatique_SwTli == E_Zone_Climatique.H1B || lZone_Climatique_SwTli == E_Zone_Climatique.H2B) &&
                       aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_0m_et_400m_inclus) ||
                     ((lZone_Climatique_SwTli == E_Zone_Climatique.H1C || lZone_Climatique_SwTli == E_Zone_Climatique.H2C) &&
                       (aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_0m_et_400m_inclus || aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus)) ||
                     ((lZone_Climatique_SwTli == E_Zone_Climatique.H2D || lZone_Climatique_SwTli == E_Zone_Climatique.H3) &&
                       (aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Superieure_a_800m || aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus)))
            {
                // Second group: H1B/H2B up to 400 m, H1C/H2C up to 800 m, and H2D/H3 above 400 m.
                // Vertical-bay values are one step lower than in the first group, and an invalid
                // aLoc_Occ_Pass leaves lSw at 0 instead of throwing.
                if (aLoc_Occ_Pass == 0) //Baie verticale
                {
                    if (aExpoBr == 1) //Masque lointain
                    {
                        if (135.0 <= aAlpha && aAlpha <= 225.0)
                            lSw = 0.45;
                        else
                            lSw = 0.25;

                        if (0.0 <= aBeta && aBeta < 30.0)
                            lSw = 0.15;
                    }
                    else if (aExpoBr >= 2)
                    {
                        if (135.0 <= aAlpha && aAlpha <= 225.0)
                            lSw = 0.25;
                        else
                            lSw = 0.15;

                        if (0.0 <= aBeta && aBeta < 30.0)
                            lSw = 0.1;
                    }
                }
                else if (aLoc_Occ_Pass == 1) //Velux
                {
                    if (0.0 <= aBeta && aBeta < 30.0)
                        lSw = 0.45;
                    else if (30.0 <= aBeta && aBeta <= 90.0)
                        lSw = 0.65;
                }
            }

            else if ((lZone_Climatique_SwTli == E_Zone_Climatique.H2D || lZone_Climatique_SwTli == E_Zone_Climatique.H3) &&
                      aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                // Third group, H2D/H3 at 0–400 m, has the lowest vertical values; with aExpoBr of
                // 2 or more and a tilt below 30 the factor becomes 0.
                if (aLoc_Occ_Pass == 0) //Baie verticale
                {
                    if (aExpoBr == 1) //Masque lointain
                    {
                        if (135.0 <= aAlpha && aAlpha <= 225.0)
                            lSw = 0.25;
                        else
                            lSw = 0.15;

                        if (0.0 <= aBeta && aBeta < 30.0)
                            lSw = 0.1;
                    }
                    else if (aExpoBr >= 2)
                    {
                        if (135.0 <= aAlpha && aAlpha <= 225.0)
                            lSw = 0.25;
                        else
                            lSw = 0.15;

                        if (0.0 <= aBeta && aBeta < 30.0)
                            lSw = 0.0;
                    }
                }
                else if (aLoc_Occ_Pass == 1) //Velux
                {
                    if (0.0 <= aBeta && aBeta < 30.0)
                        lSw = 0.45;
                    else if (30.0 <= aBeta && aBeta <= 90.0)
                        lSw = 0.45;
                }
            }
            // Outputs derived from lSw: for lSw 0.45 they are aSw1 0, aSw2 0.225, aSw3 0.225, aTli
            // 0.45 and aTlid 0.45.
            aSw1 = 0.0;
            aSw2 = 0.5 * lSw;
            aSw3 = 0.5 * lSw;
            aTli = lSw;
            aTlid = lSw;
        }
        #endregion internal void Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference(double aAlpha, double aBeta, int aLoc_Occ_Pass, int aExpoBr, int aDepartement, E_Classe_Altitude aAltitude, ref double aSw1, ref double aSw2, ref double aSw3, ref double aTli, ref double aTlid)
    }
}
