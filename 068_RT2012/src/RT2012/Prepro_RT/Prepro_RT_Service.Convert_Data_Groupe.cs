/*
 * Turns one input group of a thermal zone into the calculation engine's group object. It copies
 * scenario data from the typology, checks the input and fills the group's sub-collections.
 * Convert_Data_Groupe first sets the scalar fields: surface ratio, occupants, setpoints,
 * temperature bounds and tick window. It then converts walls, windows, linear bridges, inertia,
 * emitters, lighting, season, hot-water emitters, vents and aeration, direct cooling and air
 * stirrers, in that order, handing each to a sibling Convert_ method or an emitter service. The
 * calculation mode read from the simulation data decides which blocks run and which inputs are
 * rejected.
 */
using System;
using System.Collections.Generic;
using COMETH.Data.Entree.Bat;
using RT2012.Entree.Bat;
using RT2012.Extensions;
using RT2012.Entree.Eex;
using RT2012.Extensions.Interfaces_Extension.Enums;
using RT2012.Entree.Ven;
using RT2012.Extensions.ExtensionsManager;
using RT2012.Typologie;
using RT2012.Extensions.Enums;
using RT2012.Entree.Ecl;
using RT2012.Entree.Emi;
using COMETH;

namespace RT2012.Prepro_RT
{
    internal partial class Prepro_RT_Service : COMETH.COMETH_Objet
    {
        #region COMETH_Data_Groupe 

        /// <summary>
        /// Builds and returns a new group object. It throws InputDataException on a non-positive
        /// surface, a Sans_Horloge heating program, a too-low opening height, missing inertia,
        /// emitter/distribution mismatches, bad hot-water ratios or several direct cooling
        /// emissions. It throws NotSupportedException on an unhandled calculation mode.
        /// aSurfaceUtileZone is the divisor for the group's share of the zone. aIsCTADAV only
        /// changes the cold distribution rules for terminal batteries.
        /// </summary>
        internal COMETH_Data_Groupe Convert_Data_Groupe(RT_Data_Zone aDataZone, RT_Data_Groupe a_RT_Data_Groupe,
            RT_Data_Simu aRT_Data_Simu,
            Typologie_Base aTypologie,
            double aSurfaceUtileZone,
            COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection,
            List<double> aCollect_Ori_Alpha,
            List<double> aCollect_Ori_Beta,
            RT_Data_Ventilation_Mecanique_Collection aVentilation_Mecanique_Collection,
            double aPocc,
            RT_Usage aUsage,
            E_Classe_Altitude aAltitude,
            bool aIsCTADAV)
        {
            COMETH_Data_Groupe aCOMETH_Data_Groupe = new COMETH_Data_Groupe();
            aCOMETH_Data_Groupe.Index = a_RT_Data_Groupe.Index;

            Double lCalc_Surf;
            E_Mode_de_calcul lMode_Calcul = aRT_Data_Simu.Mode_Calcul_RT;
            E_Type_Etude_Sensibilite lType_Etude_Sensibilite = aRT_Data_Simu.Type_Etude_Sensibilite;
            // The reference surface is SHAB for collective housing and offices and SURT for every
            // other usage. It must be strictly positive, and it later feeds RatGr, Agr and the
            // hot-water emission surfaces.
            if (aUsage == RT_Usage.Residentiel_collectif || aUsage == RT_Usage.Bureaux)
            {
                if (a_RT_Data_Groupe.SHAB <= 0)
                    throw new InputDataException("La SHAB doit être strictement supérieure à 0", a_RT_Data_Groupe, "SHAB");
                lCalc_Surf = a_RT_Data_Groupe.SHAB;
            }
            else
            {
                if (a_RT_Data_Groupe.SURT <= 0)
                    throw new InputDataException("La SURT doit être strictement supérieure à 0", a_RT_Data_Groupe, "SURT");
                lCalc_Surf = a_RT_Data_Groupe.SURT;
            }

            // ratio surface de groupe/surface de la zone
            double lRatGr = lCalc_Surf / aSurfaceUtileZone;
            // Example: a 50 m² group in a 200 m² zone gives RatGr 0.25. No check here makes the
            // ratios of a zone's groups add up to 1.
            aCOMETH_Data_Groupe.RatGr = lRatGr;

            // Nombre d'occupants du groupe courant = 
            //          Nombre d'occupants de la zone * ratio des surfaces 
            aCOMETH_Data_Groupe.NbOcc = new double[aTypologie.NbOccZone.Length];

            // Example: a zone value of 8 at some step with RatGr 0.25 gives the group 2 at that
            // step. The array has the same length as the typology's profile.
            for (int lIndex = 0; lIndex < aTypologie.NbOccZone.Length; lIndex++)
            {
                aCOMETH_Data_Groupe.NbOcc[lIndex] = aTypologie.NbOccZone[lIndex] * lRatGr;
            }
            // The heating and cooling setpoints and the vacancy, lighting and occupancy profiles
            // come from the typology through Convert_Double, while the heating and cooling
            // indicators are copied as they are.
            aCOMETH_Data_Groupe.Temp_Cons_Ch = Convert_Double(aTypologie.Theta_iich);
            aCOMETH_Data_Groupe.Temp_Cons_Fr = Convert_Double(aTypologie.Theta_iifr);
            aCOMETH_Data_Groupe.Ind_vac = Convert_Double(aTypologie.Ind_vac);
            aCOMETH_Data_Groupe.IndChaud = aTypologie.IndChaud;
            aCOMETH_Data_Groupe.IndFroid = aTypologie.IndFroid;
            aCOMETH_Data_Groupe.Ind_Ecl = Convert_Double(aTypologie.IndEclairageZone);
            aCOMETH_Data_Groupe.Ind_occ = Convert_Double(aTypologie.IndOccZone);
            aCOMETH_Data_Groupe.Ind_occ_gpm = Convert_Double(aTypologie.IndOccGpm);
            // The typology supplies this value according to whether the group is declared
            // Traversant. The window loop below may later force it to true.
            aCOMETH_Data_Groupe.Delta_trav_surv = aTypologie.getDelta_trav_surv((a_RT_Data_Groupe.Delta_trav_surv == E_Caractere_Traversant.Traversant));
            // The Sans_Horloge heating program is rejected before it is copied into IRelance.
            // IRelance pairs each program type with the typology's theta_iich_Plus or
            // theta_iifr_Plus setpoint.
            if (a_RT_Data_Groupe.Type_Pgrm_Ch == RT_Type_Pgrm_Ch.Sans_Horloge)
                throw new InputDataException("Le paramètre Type_Pgrm_Ch au niveau du groupe d'index " + a_RT_Data_Groupe.Index.ToString() + " ne peut pas prendre la valeur 0 (Sans_Horloge)");
            aCOMETH_Data_Groupe.IRelance.Type_Pgrm_Ch = a_RT_Data_Groupe.Type_Pgrm_Ch;
            aCOMETH_Data_Groupe.IRelance.Theta_iich = aTypologie.theta_iich_Plus;
            aCOMETH_Data_Groupe.IRelance.Type_Pgrm_Fr = a_RT_Data_Groupe.Type_Pgrm_Fr;
            aCOMETH_Data_Groupe.IRelance.Theta_iifr = aTypologie.theta_iifr_Plus;
            // Agr reuses the reference surface, and R and S_H2O_eq are fixed constants here rather
            // than input values.
            aCOMETH_Data_Groupe.Agr = lCalc_Surf;
            aCOMETH_Data_Groupe.R = 0.5;
            aCOMETH_Data_Groupe.V = a_RT_Data_Groupe.V;
            aCOMETH_Data_Groupe.S_H2O_eq = 0;
            aCOMETH_Data_Groupe.Is_Hall = (a_RT_Data_Groupe.Is_Hall == RT_Oui_Non.Oui);

            // In modes B, C, D and D_CE1 a CE2 group is always treated as climatised, and any
            // other group uses its input flag. The E modes force the flag to false, and any other
            // mode aborts the conversion. The result is passed to the wall and linear bridge
            // conversions, but windows receive the raw input flag instead.
            if ((lMode_Calcul == E_Mode_de_calcul.CalculB) || (lMode_Calcul == E_Mode_de_calcul.CalculC) || (lMode_Calcul == E_Mode_de_calcul.CalculD) || lMode_Calcul == E_Mode_de_calcul.CalculD_CE1)
            {
                bool lIsChauffe;
                if (a_RT_Data_Groupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                    lIsChauffe = true;
                else
                    lIsChauffe = (a_RT_Data_Groupe.Is_Climatise == RT_Oui_Non.Oui);
                aCOMETH_Data_Groupe.Is_Climatise = lIsChauffe;
            }
            else if ((lMode_Calcul == E_Mode_de_calcul.CalculE_Ete) || (lMode_Calcul == E_Mode_de_calcul.CalculE_CE1) || (lMode_Calcul == E_Mode_de_calcul.CalculE_Hiver))
            {
                aCOMETH_Data_Groupe.Is_Climatise = false;
            }
            else throw new NotSupportedException("Mode de calcul non supporté");

            // Offices copy Httf unchecked. Other usages take 1.5 when Def_Httf is Autre_cas and
            // otherwise require at least 4. Example: a non-office group with another Def_Httf and
            // Httf 3.5 throws, while Httf 4.0 is accepted.
            if (aUsage == RT_Usage.Bureaux) aCOMETH_Data_Groupe.Httf = a_RT_Data_Groupe.Httf;
            else if (a_RT_Data_Groupe.Def_Httf == E_Def_Httf.Autre_cas) aCOMETH_Data_Groupe.Httf = 1.5;
            else if (a_RT_Data_Groupe.Httf < 4.0) throw new InputDataException("La différence entre les points bas et haut des ouvertures de ce local doit être supérieure ou égale à 4 m", a_RT_Data_Groupe, "Httf");
            else aCOMETH_Data_Groupe.Httf = a_RT_Data_Groupe.Httf;

            aCOMETH_Data_Groupe.Index = a_RT_Data_Groupe.Index;

            // Iheberge is derived from the typology alone, by GetIHeberg.
            aCOMETH_Data_Groupe.Iheberge = GetIHeberg(aTypologie);



            // These default bounds of -20 and 55 are replaced by -10000 and 10000 below when
            // lIs1001 holds.
            aCOMETH_Data_Groupe.TempAirMax = 55;
            aCOMETH_Data_Groupe.TempAirMin = -20;

            // Because && binds tighter than ||, this is true for CalculE_CE1, for CalculE_Ete on a
            // CE2 group, or whenever any sensitivity option other than Sans_Etude_Sensibilite is
            // set.
            bool lIs1001 = (aRT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_CE1) ||
                (aRT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_Ete) && (a_RT_Data_Groupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2) ||
                aRT_Data_Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite;

            if (lIs1001)
            {
                aCOMETH_Data_Groupe.TempAirMax = 10000;
                aCOMETH_Data_Groupe.TempAirMin = -10000;
            }


            // Both branches give a window 24 ticks long, counted back from the simulation length.
            // Residential typologies take the last 24 ticks and all others the span from 72 to 48
            // ticks before the end. Example: with Duree_Simul 8760, residential gives 8736 to 8760
            // and the others 8688 to 8712.
            if (aTypologie is Typologie_Residentiel)
            {
                aCOMETH_Data_Groupe.Tic_Start = Cadenceur.Duree_Simul.Valeur - 24;
                aCOMETH_Data_Groupe.Tic_End = Cadenceur.Duree_Simul.Valeur;
            }
            else
            {
                aCOMETH_Data_Groupe.Tic_Start = Cadenceur.Duree_Simul.Valeur - 72;
                aCOMETH_Data_Groupe.Tic_End = Cadenceur.Duree_Simul.Valeur - 48;
            }
            aCOMETH_Data_Groupe.Fsa = 0.1;


            // Af and At start at zero and are summed by the wall and window loops below, so they
            // are complete only after both loops.
            aCOMETH_Data_Groupe.Af = 0;
            aCOMETH_Data_Groupe.At = 0;


            #region COMETH_Data_Paroi_Opaque_Collection 

            if (a_RT_Data_Groupe.Paroi_opaque_Collection != null)
            {
                // Only items of the concrete RT_Data_Paroi_Opaque class are converted. Any other
                // implementation of the interface is skipped, and its area is left out of Af and
                // At as well.
                foreach (IRT_Data_Paroi_Opaque lRT_Data_Paroi_Opaque in a_RT_Data_Groupe.Paroi_opaque_Collection)
                    if (lRT_Data_Paroi_Opaque is RT2012.Entree.Bat.RT_Data_Paroi_Opaque)
                    {
                        aCOMETH_Data_Groupe.Paroi_Opaque_Collection.Add(
                            Convert_Data_Paroi_Opaque(lRT_Data_Paroi_Opaque as RT_Data_Paroi_Opaque,
                            aRT_Data_Simu,
                            aCollect_COMETH_Data_Masque_Collection,
                            aCollect_Ori_Alpha,
                            aCollect_Ori_Beta,
                            aCOMETH_Data_Groupe.Is_Climatise));

                        // The tilt decides which sum receives Ak. Beta from 60 to 120 inclusive
                        // goes to Af, below 60 goes to At, and above 120 goes to neither. Example:
                        // Beta 90 adds to Af, Beta 30 to At and Beta 180 to none.
                        if (lRT_Data_Paroi_Opaque.Beta >= 60 && lRT_Data_Paroi_Opaque.Beta <= 120)
                            aCOMETH_Data_Groupe.Af += lRT_Data_Paroi_Opaque.Ak;
                        else if (lRT_Data_Paroi_Opaque.Beta < 60)
                            aCOMETH_Data_Groupe.At += lRT_Data_Paroi_Opaque.Ak;
                    }
            }
            #endregion

            #region COMETH_Data_Baie_Collection 

            if (a_RT_Data_Groupe.Baie_Collection != null)
            {
                // This is set when any window has noise exposure BR3.
                bool IsVBinHauteExposition = false;

                foreach (RT_Data_Baie lRT_Data_Baie in a_RT_Data_Groupe.Baie_Collection)
                {
                    // Each window receives the department cast to int, the altitude class, the
                    // sensitivity type and the group's raw Is_Climatise input rather than the
                    // mode-adjusted flag.
                    aCOMETH_Data_Groupe.Baie_Collection.Add(
                        Convert_Data_Baie(aDataZone, lRT_Data_Baie, aCollect_COMETH_Data_Masque_Collection
                        , aCollect_Ori_Alpha, aCollect_Ori_Beta
                        , aPocc, aTypologie, aRT_Data_Simu, (int)aRT_Data_Simu.Departement, aAltitude, a_RT_Data_Groupe.Is_Climatise == RT_Oui_Non.Oui,
                        lType_Etude_Sensibilite));


                    // Unlike walls, every window is counted: a tilt under 60 adds to At and
                    // anything else adds to Af.
                    if (lRT_Data_Baie.Beta < 60)
                    {
                        aCOMETH_Data_Groupe.At += lRT_Data_Baie.Ab;
                    }
                    else
                    {
                        aCOMETH_Data_Groupe.Af += lRT_Data_Baie.Ab;
                    }

                    if (lRT_Data_Baie.Exp_BR == RT_Niveau_Exposition_Bruit.BR3) IsVBinHauteExposition = true;
                }

                // The BR3 exposure forces Delta_trav_surv to true only in CalculE_CE1 and only for
                // collective housing or offices. In every other case it has no effect.
                if ((lMode_Calcul == E_Mode_de_calcul.CalculE_CE1) && (IsVBinHauteExposition)
                    && ((aUsage == RT_Usage.Residentiel_collectif) || (aUsage == RT_Usage.Bureaux)))
                    if (IsVBinHauteExposition)
                        aCOMETH_Data_Groupe.Delta_trav_surv = true;
            }
            #endregion

            #region COMETH_Data_Lineaire_Collection

            // A detailed bridge is converted once with its own length and orientation. A
            // simplified bridge may not carry masks and is split into four pieces of a quarter
            // length each, at alpha 0, 90, 180 and 270 with beta 0. Example: Ll 20 yields four
            // pieces of length 5.
            foreach (RT_Data_Lineaire lRT_Data_Lineaire in a_RT_Data_Groupe.Lineaire_Collection)
            {
                if (lRT_Data_Lineaire.Is_Detail_Calcul == E_Simplifiee_Detaillee.Detaillee)
                {
                    COMETH_Data_Lineaire lCOMETH_Data_Lineaire = Convert_Data_Lineaire(
                        lRT_Data_Lineaire, aRT_Data_Simu, aCollect_COMETH_Data_Masque_Collection
                        , aCollect_Ori_Alpha, aCollect_Ori_Beta, lRT_Data_Lineaire.Ll, lRT_Data_Lineaire.Alpha, lRT_Data_Lineaire.Beta,
                        aCOMETH_Data_Groupe.Is_Climatise);

                    aCOMETH_Data_Groupe.Lineaire_Collection.Add(lCOMETH_Data_Lineaire);
                }
                else
                {
                    if (lRT_Data_Lineaire.Masque_Collection.Count > 0)
                        throw new InputDataException("Les masques des ponts thermiques simplifiés ne sont pas pris en compte", lRT_Data_Lineaire);

                    for (int lIndex = 0; lIndex < 4; lIndex++)
                    {
                        COMETH_Data_Lineaire lCOMETH_Data_Lineaire = Convert_Data_Lineaire(
                            lRT_Data_Lineaire, aRT_Data_Simu, aCollect_COMETH_Data_Masque_Collection
                            , aCollect_Ori_Alpha, aCollect_Ori_Beta, lRT_Data_Lineaire.Ll / 4, lIndex * 90, 0,
                            aCOMETH_Data_Groupe.Is_Climatise);
                        aCOMETH_Data_Groupe.Lineaire_Collection.Add(lCOMETH_Data_Lineaire);
                    }
                }
            }

            #endregion

            #region COMETH_Data_Apport_Interne_Collection

            // One default internal gain object is added, and no input field feeds it here.
            COMETH_Data_Apport_Interne lCOMETH_Data_Apport_Interne = new COMETH_Data_Apport_Interne();

            aCOMETH_Data_Groupe.Apport_Collection.Add(lCOMETH_Data_Apport_Interne);
            #endregion


            #region COMETH_Data_Inertie

            // Inertia is mandatory. Its conversion uses Agr, so it has to come after Agr is
            // assigned.
            if (a_RT_Data_Groupe.Inertie == null) throw new InputDataException("Un groupe doit contenir au moins un objet inertie.", a_RT_Data_Groupe);
            aCOMETH_Data_Groupe.Inertie = Convert_Data_Inertie(a_RT_Data_Groupe.Inertie, aCOMETH_Data_Groupe.Agr, lMode_Calcul, lType_Etude_Sensibilite);
            #endregion

            #region COMETH_Data_Emetteur_Collection chaud et froid

            if (a_RT_Data_Groupe.Emetteur_Collection != null)
            {
                // In modes C, D_CE1 and E_Hiver each input emitter may add a hot emitter, a cold
                // emitter, a local fan or any mix of these, according to its flags. In B, D, E_Ete
                // and E_CE1 the input emitters are ignored and exactly one hot and one cold
                // emitter are built. A null collection adds nothing in any mode.
                if ((lMode_Calcul == E_Mode_de_calcul.CalculC) || (lMode_Calcul == E_Mode_de_calcul.CalculD_CE1) || (lMode_Calcul == E_Mode_de_calcul.CalculE_Hiver))
                {
                    foreach (RT_Data_Emetteur lRT_Data_Emetteur in a_RT_Data_Groupe.Emetteur_Collection)
                    {
                        if (lRT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui)
                        {
                            // on ajoute l'émetteur de chaud
                            COMETH_Data_Emetteur_Chaud lCOMETH_Data_Emetteur_Chaud = new Prepro_Emetteur_Service().Convert_Data_Emetteur_Chaud(
                                        lRT_Data_Emetteur, lMode_Calcul, lType_Etude_Sensibilite);
                            aCOMETH_Data_Groupe.Emetteur_Chaud_Collection.Add(lCOMETH_Data_Emetteur_Chaud);

                        }

                        if (lRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui)
                        {
                            // on ajoute l'émetteur de froid
                            COMETH_Data_Emetteur_Froid lCOMETH_Data_Emetteur_Froid = new Prepro_Emetteur_Service().Convert_Data_Emetteur_Froid(
                                        lRT_Data_Emetteur, lMode_Calcul, lType_Etude_Sensibilite);
                            aCOMETH_Data_Groupe.Emetteur_Froid_Collection.Add(lCOMETH_Data_Emetteur_Froid);
                        }

                        // A local fan is added for any emitter whose fan management is not
                        // Pas_De_Ventilateur, even when that emitter is neither hot nor cold.
                        if (lRT_Data_Emetteur.Gest_vcv != E_Gestion_Ventilation.Pas_De_Ventilateur)
                        {
                            aCOMETH_Data_Groupe.Ventilateur_Local_Collection.Add(Convert_Data_Ventilateur_Local(lRT_Data_Emetteur));
                        }
                    }
                }
                else if ((lMode_Calcul == E_Mode_de_calcul.CalculB) || (lMode_Calcul == E_Mode_de_calcul.CalculD)
                    || (lMode_Calcul == E_Mode_de_calcul.CalculE_Ete) || (lMode_Calcul == E_Mode_de_calcul.CalculE_CE1))
                {
                    // The input emitter is null and the study type is fixed to
                    // Etude_Conventionnelle, whatever the simulation's own sensitivity type is.
                    COMETH_Data_Emetteur_Chaud lCOMETH_Data_Emetteur_Chaud = new Prepro_Emetteur_Service().Convert_Data_Emetteur_Chaud(
                                null, lMode_Calcul, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                    aCOMETH_Data_Groupe.Emetteur_Chaud_Collection.Add(lCOMETH_Data_Emetteur_Chaud);

                    COMETH_Data_Emetteur_Froid lCOMETH_Data_Emetteur_Froid = new Prepro_Emetteur_Service().Convert_Data_Emetteur_Froid(
                                null, lMode_Calcul, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                    aCOMETH_Data_Groupe.Emetteur_Froid_Collection.Add(lCOMETH_Data_Emetteur_Froid);
                }
                else
                    throw new NotSupportedException("Mode de calcul non supporté");
            }
            #endregion

            #region Vérification distribution aller etretour

            // Each emitter's hot and cold flags must match whether a group distribution is
            // attached, in both directions.
            if ((lMode_Calcul == E_Mode_de_calcul.CalculC) || (lMode_Calcul == E_Mode_de_calcul.CalculD_CE1) || (lMode_Calcul == E_Mode_de_calcul.CalculE_Hiver))
            {
                // These checks run after the emitters have been converted. They apply in the same
                // three modes that read the input emitters, and a null collection skips them.
                if (a_RT_Data_Groupe.Emetteur_Collection != null)
                foreach (RT_Data_Emetteur lRT_Data_Emetteur in a_RT_Data_Groupe.Emetteur_Collection)
                {
                    if (lRT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui && lRT_Data_Emetteur.Distribution_Groupe_Chaud == null)
                        throw new InputDataException("Un émetteur a été déclaré comme émetteur de chaud mais une distribution de chaud n'a pas été ajoutée", lRT_Data_Emetteur);

                    if (lRT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Non && lRT_Data_Emetteur.Distribution_Groupe_Chaud != null)
                        throw new InputDataException("Un émetteur n'a pas été déclaré comme émetteur de chaud mais possède une distribution de chaud", lRT_Data_Emetteur);

                    if (lRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui && lRT_Data_Emetteur.Distribution_Groupe_Froid == null)
                        throw new InputDataException("Un émetteur a été déclaré comme émetteur de froid mais une distribution de froid n'a pas été ajoutée", lRT_Data_Emetteur);

                    if (lRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Non && lRT_Data_Emetteur.Distribution_Groupe_Froid != null)
                        throw new InputDataException("Un émetteur n'a pas été déclaré comme émetteur de froid mais possède une distribution de froid", lRT_Data_Emetteur);
                }

                // Terminal batteries on vents follow the same hot rules. For cold, a battery
                // declared cold needs a cold distribution when aIsCTADAV is false and must have
                // none when it is true. A battery not declared cold must never have one.
                foreach (RT_Data_Bouche_Conduit lRT_Data_Bouche_Conduit in a_RT_Data_Groupe.Bouche_Conduit_Collection)
                {
                    foreach (RT_Data_Emetteur lRT_Data_Emetteur in lRT_Data_Bouche_Conduit.Emetteur_Collection)
                    {
                        if (lRT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui && lRT_Data_Emetteur.Distribution_Groupe_Chaud == null)
                            throw new InputDataException("Une batterie terminale de chaud a été déclaré comme émetteur de chaud mais une distribution de chaud n'a pas été ajoutée", lRT_Data_Emetteur);

                        if (lRT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Non && lRT_Data_Emetteur.Distribution_Groupe_Chaud != null)
                            throw new InputDataException("Une batterie terminale de chaud n'a pas été déclaré comme émetteur de chaud mais possède distribution de chaud", lRT_Data_Emetteur);

                        if (lRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui && lRT_Data_Emetteur.Distribution_Groupe_Froid == null && !aIsCTADAV)
                            throw new InputDataException("Une batterie terminale de froid a été déclaré comme émetteur de froid mais une distribution de froid n'a pas été ajoutée", lRT_Data_Emetteur);

                        if (lRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui && lRT_Data_Emetteur.Distribution_Groupe_Froid != null && aIsCTADAV)
                            throw new InputDataException("En DAV, ne pas créer de réseau de distirbution de refroidissement (groupe et intergroupe) au niveau de la batterie terminale", lRT_Data_Emetteur);

                        if (lRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Non && lRT_Data_Emetteur.Distribution_Groupe_Froid != null)
                            throw new InputDataException("Une batterie terminale de froid n'a pas été déclaré comme émetteur de froid mais possède distribution de froid", lRT_Data_Emetteur);
                    }
                }
            }
            #endregion

            #region COMETH_Data_Eclairage_Collection 

            if (a_RT_Data_Groupe.Eclairage_Collection != null)
            {
                foreach (RT_Data_Eclairage lRT_Data_Eclairage in a_RT_Data_Groupe.Eclairage_Collection)
                {
                    // Each lighting system is converted against the zone, the typology and the
                    // group surface Agr.
                    COMETH_Data_Eclairage lCOMETH_Data_Eclairage = Convert_Data_Eclairage(aDataZone, lRT_Data_Eclairage,
                        aTypologie, aCOMETH_Data_Groupe.Agr, lMode_Calcul, lType_Etude_Sensibilite);

                    aCOMETH_Data_Groupe.Eclairage_Collection.Add(lCOMETH_Data_Eclairage);
                }
            }
            #endregion

            // The season data depends only on the input group, the typology and the altitude
            // class.
            aCOMETH_Data_Groupe.Saison = Convert_Data_Saison(a_RT_Data_Groupe,aTypologie,aAltitude);

            #region COMETH_Data_Emetteur_ECS

            // Hot-water emitters are read only in modes C, D_CE1 and E_Hiver. Each one must have a
            // group distribution and a non-zero surface ratio.
            if ((lMode_Calcul == E_Mode_de_calcul.CalculC) ||
                (lMode_Calcul == E_Mode_de_calcul.CalculD_CE1) || 
                (lMode_Calcul == E_Mode_de_calcul.CalculE_Hiver))
            {
                if (a_RT_Data_Groupe.Emetteur_ECS_Collection.Count > 0)
                {
                    double lSum = 0;
                    foreach (RT_Data_Emetteur_ECS lRT_Data_Emetteur_ECS in a_RT_Data_Groupe.Emetteur_ECS_Collection)
                    {
                        if (lRT_Data_Emetteur_ECS.Distribution_Groupe_ECS == null)
                            throw new InputDataException("Attention : il manque une distribution groupe d'ECS", lRT_Data_Emetteur_ECS);

                        if (lRT_Data_Emetteur_ECS.Rat_em_e == 0)
                            throw new InputDataException("Un émetteur ECS ne peut pas posséder un ratio de surface d'émission nul !", lRT_Data_Emetteur_ECS, "Rat_em_e");

                        lSum += lRT_Data_Emetteur_ECS.Rat_em_e;

                        // A new service is built for each emitter with the simulation length. Its
                        // emission surface is Rat_em_e times the reference surface, so a ratio of
                        // 0.4 on 100 m² gives 40.
                        COMETH_Data_Emetteur_ECS lCOMETH_Data_Emetteur_ECS = new Prepro_Emetteur_ECS_Service(Cadenceur.Duree_Simul.Valeur)
                        .Convert_Data_Emetteur_ECS(lRT_Data_Emetteur_ECS, aTypologie, 
                        aUsage, Convert_Double(aTypologie.Ind_vac_ECS), (lRT_Data_Emetteur_ECS.Rat_em_e * lCalc_Surf), lType_Etude_Sensibilite);

                        aCOMETH_Data_Groupe.Emetteur_ECS_Collection.Add(lCOMETH_Data_Emetteur_ECS);
                    }
                    // The total is checked only after every emitter has been converted. Example:
                    // ratios 0.6 and 0.5 sum to 1.1 and throw, while 0.5 and 0.5 pass.
                    if (lSum > 1) throw new InputDataException("La somme des ratios de surface d'émission des émetteurs ECS d'un groupe ne peut pas être supérieure à 1 !", a_RT_Data_Groupe);
                }
            }
            #endregion

            // Vents fill the group object passed in. Convert_Data_Aeration then takes that group
            // by ref, so it can replace the object that is returned at the end.
            Convert_Data_Bouche_Conduit(aDataZone, a_RT_Data_Groupe, aCOMETH_Data_Groupe, aVentilation_Mecanique_Collection, aTypologie, lMode_Calcul, lType_Etude_Sensibilite);

            Convert_Data_Aeration(aDataZone, a_RT_Data_Groupe, ref aCOMETH_Data_Groupe, aTypologie, lMode_Calcul);

            #region Rafraichissement direct

            // At most one direct cooling emission is allowed per group. Its runtime type must be
            // registered with the extensions manager, or NotAKnownExtension is thrown. A
            // registered emission is stored through an as cast to
            // NORBEMEX_Data_Emission_Rafraichissement_Direct.
            if (a_RT_Data_Groupe.Emission_Rafraichissement_Direct_Collection.Count > 0)
            {
                if (a_RT_Data_Groupe.Emission_Rafraichissement_Direct_Collection.Count > 1)
                {
                    throw new InputDataException("Une seule emission de rafraichissement direct est autorisée par groupe");
                }

                IRT_Data_Emission_Rafraichissement_Direct lRT_Data_Emission_Rafraichissement_Direct = a_RT_Data_Groupe.Emission_Rafraichissement_Direct_Collection[0];

                if (Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataEmissionRafraichissementDirect().ContainsKey(lRT_Data_Emission_Rafraichissement_Direct.GetType())) 
                    aCOMETH_Data_Groupe.Em_Raf_Direct=lRT_Data_Emission_Rafraichissement_Direct as NORBEMEX_Data_Emission_Rafraichissement_Direct;
                else
                    throw new NotAKnownExtension(lRT_Data_Emission_Rafraichissement_Direct.GetType());

            }

            #endregion

            #region Brasseur d'air
            // Air stirrers are converted only in CalculD, and in every other mode the input list
            // is ignored.
            if (lMode_Calcul == E_Mode_de_calcul.CalculD)
            {
                foreach (RT_Data_Brasseur_Air lRT_Data_Brasseur_Air in a_RT_Data_Groupe.Brasseur_Air_Collection)
                {
                    aCOMETH_Data_Groupe.Brasseur_Air_Collection.Add(Convert_Data_Brasseur_Air(lRT_Data_Brasseur_Air, a_RT_Data_Groupe));
                }
            }
            #endregion

            return aCOMETH_Data_Groupe;
        }

        #endregion
    }
}
