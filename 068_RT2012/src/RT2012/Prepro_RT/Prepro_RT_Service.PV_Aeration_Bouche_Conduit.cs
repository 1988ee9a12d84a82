/*
 * Converts RT 2012 photovoltaic inverter data and the ventilation data of a zone group into the
 * COMETH input structures passed to the calculation engine. The inverter conversion derives the
 * inverter power and fills a seven-point efficiency table from the curve type the user chose. On
 * the ventilation side, Convert_Data_Aeration (C and winter E modes only) and
 * Convert_Data_Bouche_Conduit both append extract and supply terminal entries to the same COMETH
 * group collections. Convert_Data_Bouche_Conduit also appends the emitters and local fans attached
 * to supply terminals. Extract flows are stored as negative values and supply flows as positive
 * values, and hourly input flows are divided by 3600. Convert_Data_Bouche_Conduit ends by flagging
 * every terminal in the group and requiring the group to hold at least one emitter.
 */
using RT2012.Entree.Bat;
using RT2012.Entree.Emi;
using RT2012.Entree.Pv;
using RT2012.Entree.Ven;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Typologie;
using System;
using System.Collections.Generic;



namespace RT2012.Prepro_RT
{
    partial class Prepro_RT_Service : COMETH.COMETH_Objet
    {
        #region photovoltaique

        /// <summary>
        /// Method de conversion des données RT de type <see cref="RT_Data_Onduleur_PV"/>  en données ComethV9 de type <see cref="COMETH.COMETH_Data_Onduleur_PV"/>. La courbe d'éfficacité de l'onduleur est dépendante du choix de l'utilisateur.
        /// </summary>
        /// <param name="aRT_Data_Onduleur">Données RT d'entré représenatnt les caractéristique de l'onduleur</param>
        /// <returns>Données à envoyer au Moteur de calcul ComethV9 des solution photovoltaïque : <see cref="COMETH.COMETH_Data_Onduleur_PV"/></returns>
        internal COMETH.COMETH_Data_Onduleur_PV Convert_Data_Onduleur_PV(RT_Data_Onduleur_PV aRT_Data_Onduleur)
        {
            // The method sets only Pac_Onduleur, Fm and the Rend_Onduleur table here, so every
            // other field keeps the default of COMETH_Data_Onduleur_PV.
            COMETH.COMETH_Data_Onduleur_PV aOnduleur = new COMETH.COMETH_Data_Onduleur_PV();
            // Only the RendementEuro branch uses this helper, to derive the two low-load points of
            // the curve.
            Math_GARTARA.COMETH_Math_GARTARA aMath = new Math_GARTARA.COMETH_Math_GARTARA();
            //calcul de la puissance de l'onduleur
            double aPnom_Capteur_Sum = 0;
            // When Pac is a declared value, the declared Pac is used. Otherwise the power is 80 %
            // of the summed rated power of all panels. Example: 10 panels of 300 W give 0.8 * 10 *
            // 300 = 2400 W. An empty panel list gives 0.
            if (aRT_Data_Onduleur.Valeur_Declaree_Defaut_Pac_Onduleur == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
            {
                // The declared Pac is copied unchanged and is not compared with the panel sum;
                // aPnom_Capteur_Sum stays 0 on this path.
                aOnduleur.Pac_Onduleur = aRT_Data_Onduleur.Pac_Onduleur;
            }
            else
            {
                // Each collection entry contributes its panel count times Pc, so an entry with
                // Nb_capteurs_PV of 0 adds nothing to the sum.
                foreach (RT_Data_Capteur_PV aCapteur in aRT_Data_Onduleur.Capteur_PV_Collection)
                {
                    aPnom_Capteur_Sum += 0.8 * aCapteur.Nb_capteurs_PV * aCapteur.Pc;
                }
                aOnduleur.Pac_Onduleur = aPnom_Capteur_Sum;
            }

            // Every inverter gets this fixed value, whatever the input holds.
            aOnduleur.Fm = 0.97;

            // Every branch writes the same seven x-points in column 0 (0, 0.05, 0.1, 0.25, 0.5,
            // 0.75, 1) and sets row 0 of column 1 to 0. The branches differ only in column 1, rows
            // 1 to 6.
            switch (aRT_Data_Onduleur.Type_CourbeRend)
            {
                // With no information, the curve rises linearly to 0.225 at 0.05 and 0.45 at 0.1,
                // then stays flat at 0.9 from 0.25 upward. The default branch writes the identical
                // table, so an unlisted enum value behaves like AucuneInfo.
                case E_choix_Courbe_Rend.AucuneInfo:
                    aOnduleur.Rend_Onduleur[0, 0] = 0;
                    aOnduleur.Rend_Onduleur[1, 0] = 0.05;
                    aOnduleur.Rend_Onduleur[2, 0] = 0.1;
                    aOnduleur.Rend_Onduleur[3, 0] = 0.25;
                    aOnduleur.Rend_Onduleur[4, 0] = 0.5;
                    aOnduleur.Rend_Onduleur[5, 0] = 0.75;
                    aOnduleur.Rend_Onduleur[6, 0] = 1;

                    aOnduleur.Rend_Onduleur[0, 1] = 0;
                    aOnduleur.Rend_Onduleur[1, 1] = 0.225;
                    aOnduleur.Rend_Onduleur[2, 1] = 0.45;
                    aOnduleur.Rend_Onduleur[3, 1] = 0.9;
                    aOnduleur.Rend_Onduleur[4, 1] = 0.9;
                    aOnduleur.Rend_Onduleur[5, 1] = 0.9;
                    aOnduleur.Rend_Onduleur[6, 1] = 0.9;
                    break;
                case E_choix_Courbe_Rend.RendementEuro:
                    aOnduleur.Rend_Onduleur[0, 0] = 0;
                    aOnduleur.Rend_Onduleur[1, 0] = 0.05;
                    aOnduleur.Rend_Onduleur[2, 0] = 0.1;
                    aOnduleur.Rend_Onduleur[3, 0] = 0.25;
                    aOnduleur.Rend_Onduleur[4, 0] = 0.5;
                    aOnduleur.Rend_Onduleur[5, 0] = 0.75;
                    aOnduleur.Rend_Onduleur[6, 0] = 1;

                    aOnduleur.Rend_Onduleur[0, 1] = 0;
                    // The points at 0.05 and 0.1 come from Calcul_PointY_Courbe, called with 0, 0,
                    // 0.2 and n_EU and with the x-point as the last argument. From 0.25 upward the
                    // curve is flat at the user's n_EU.
                    aOnduleur.Rend_Onduleur[1, 1] = aMath.Calcul_PointY_Courbe(0, 0, 0.2, aRT_Data_Onduleur.n_EU, 0.05);
                    aOnduleur.Rend_Onduleur[2, 1] = aMath.Calcul_PointY_Courbe(0, 0, 0.2, aRT_Data_Onduleur.n_EU, 0.1);
                    aOnduleur.Rend_Onduleur[3, 1] = aRT_Data_Onduleur.n_EU;
                    aOnduleur.Rend_Onduleur[4, 1] = aRT_Data_Onduleur.n_EU;
                    aOnduleur.Rend_Onduleur[5, 1] = aRT_Data_Onduleur.n_EU;
                    aOnduleur.Rend_Onduleur[6, 1] = aRT_Data_Onduleur.n_EU;
                    break;
                case E_choix_Courbe_Rend.CourbeRendement:
                    aOnduleur.Rend_Onduleur[0, 0] = 0;
                    aOnduleur.Rend_Onduleur[1, 0] = 0.05;
                    aOnduleur.Rend_Onduleur[2, 0] = 0.1;
                    aOnduleur.Rend_Onduleur[3, 0] = 0.25;
                    aOnduleur.Rend_Onduleur[4, 0] = 0.5;
                    aOnduleur.Rend_Onduleur[5, 0] = 0.75;
                    aOnduleur.Rend_Onduleur[6, 0] = 1;

                    aOnduleur.Rend_Onduleur[0, 1] = 0;
                    // Rows 1 to 6 read ValeurRefCourbe indices 0 to 5 in order, so the user list
                    // supplies no value for the 0 point; row 0 is forced to 0.
                    aOnduleur.Rend_Onduleur[1, 1] = aRT_Data_Onduleur.ValeurRefCourbe[0];
                    aOnduleur.Rend_Onduleur[2, 1] = aRT_Data_Onduleur.ValeurRefCourbe[1];
                    aOnduleur.Rend_Onduleur[3, 1] = aRT_Data_Onduleur.ValeurRefCourbe[2];
                    aOnduleur.Rend_Onduleur[4, 1] = aRT_Data_Onduleur.ValeurRefCourbe[3];
                    aOnduleur.Rend_Onduleur[5, 1] = aRT_Data_Onduleur.ValeurRefCourbe[4];
                    aOnduleur.Rend_Onduleur[6, 1] = aRT_Data_Onduleur.ValeurRefCourbe[5];
                    break;
                default:
                    aOnduleur.Rend_Onduleur[0, 0] = 0;
                    aOnduleur.Rend_Onduleur[1, 0] = 0.05;
                    aOnduleur.Rend_Onduleur[2, 0] = 0.1;
                    aOnduleur.Rend_Onduleur[3, 0] = 0.25;
                    aOnduleur.Rend_Onduleur[4, 0] = 0.5;
                    aOnduleur.Rend_Onduleur[5, 0] = 0.75;
                    aOnduleur.Rend_Onduleur[6, 0] = 1;

                    aOnduleur.Rend_Onduleur[0, 1] = 0;
                    aOnduleur.Rend_Onduleur[1, 1] = 0.225;
                    aOnduleur.Rend_Onduleur[2, 1] = 0.45;
                    aOnduleur.Rend_Onduleur[3, 1] = 0.9;
                    aOnduleur.Rend_Onduleur[4, 1] = 0.9;
                    aOnduleur.Rend_Onduleur[5, 1] = 0.9;
                    aOnduleur.Rend_Onduleur[6, 1] = 0.9;
                    break;
            }
            return aOnduleur;
        }
        /// <summary>
        /// Conversion de installation photovoltaique de RT 2012 en une structure comethv9 pour le moteur
        /// </summary>
        /// <param name="aRT_Data_PV_install">anData_PV_install</param>
        internal COMETH.COMETH_Data_PV_install Convert_Data_PV_install(RT_Data_PV_install aRT_Data_PV_install)
        {

            COMETH.COMETH_Data_PV_install aData_PV_install = new COMETH.COMETH_Data_PV_install();
            return aData_PV_install;
        }
        #endregion

        #region Ventilation
        /// <summary>
        /// Method  pour convertir la partie aération d'une zone RT en groupe ComethV9.
        /// </summary>
        /// <param name="aDataZone">Données de la zone RT</param>
        /// <param name="a_RT_Data_Groupe">Données des groupe RT</param>
        /// <param name="aComethData_Groupe">Données des groupe ComethV9</param>
        /// <param name="a_Mode">Mode de calcul du moteur à appliquer.</param>
        internal void Convert_Data_Aeration(RT_Data_Zone aDataZone, RT_Data_Groupe a_RT_Data_Groupe, ref  COMETH.COMETH_Data_Groupe aComethData_Groupe, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode)
        {
            // In any other mode the method returns without adding anything, so aeration reaches
            // the engine only in the C and winter E calculations.
            if (a_Mode == E_Mode_de_calcul.CalculC || a_Mode == E_Mode_de_calcul.CalculE_Hiver)
            {
                // This divisor turns each hourly input flow into a per-second flow.
                double heureEnSecondes = 3600.0;
                foreach (RT_Data_Aeration aAeration in a_RT_Data_Groupe.Aeration_Collection)
                {
                    COMETH.COMETH_Data_Aeration aCometh_Aeration = new COMETH.COMETH_Data_Aeration();
                    aCometh_Aeration.Espace_Tampon_Id = aAeration.Id_Et;
                    // The week has 168 hours, of which 7 are at peak flow; these feed the
                    // residential time-weighted average below.
                    double aTempsHebdo = 168;
                    double aTempsOccupationHebdo = 7;
                    double[] aValeur = new double[2];
                    double coef = 0;
                    // Both the residential and the non-residential branch scale by this same 1.7.
                    coef = 1.7;
                    if (!(aTypologie_Base is Typologie_Residentiel))
                    {
                        // Non-residential keeps separate unoccupied (index 0) and occupied (index
                        // 1) flows. Example: Qv_occ of 360 gives 1.7 * 360 / 3600 = 0.17.
                        aValeur[0] = coef * aAeration.Qv_inocc / heureEnSecondes;
                        aValeur[1] = coef * aAeration.Qv_occ / heureEnSecondes;
                    }
                    else
                    {
                        // On multiplie par un coef de 1,7 pour compenser la fuite du taux de renouvellement hygienique dans le calcul des besoins
                        aValeur[0] = coef * ((aAeration.Qv_pointe * aTempsOccupationHebdo + aAeration.Qv_base * (aTempsHebdo - aTempsOccupationHebdo)) / aTempsHebdo) / heureEnSecondes;
                        // The single averaged residential flow serves both occupancy states.
                        // Example: Qv_pointe 120 and Qv_base 60 give (120 * 7 + 60 * 161) / 168 =
                        // 62.5, then 1.7 * 62.5 = 106.25, then / 3600 ≈ 0.0295.
                        aValeur[1] = aValeur[0];
                    }
                    // Each aeration entry gets one extract and one supply terminal carrying the
                    // same magnitudes with opposite signs, so the two flows balance.
                    COMETH.COMETH_Data_Bouche_Conduit_Soufflage aSouf = new COMETH.COMETH_Data_Bouche_Conduit_Soufflage();
                    COMETH.COMETH_Data_Bouche_Conduit_Repris aRep = new COMETH.COMETH_Data_Bouche_Conduit_Repris();

                    #region Débits hygieniques
                    // Extract values are negated and supply values kept positive; leak flows are
                    // zero for aeration terminals.
                    aRep.Qv_rep_dep_occ = -aValeur[1];
                    aRep.Qv_rep_dep_inocc = -aValeur[0];
                    aRep.Qv_rep_fuites = 0;
                    aSouf.Qv_souf_dep_occ = aValeur[1];
                    aSouf.Qv_souf_dep_inocc = aValeur[0];
                    aSouf.Qv_souf_fuites = 0;

                    // Stockage des index aérao
                    aCometh_Aeration.Index = aAeration.Index;
                    // Index_Aeration ties both terminals to the aeration entry that shares the
                    // same Index.
                    aRep.Index_Aeration = aAeration.Index;
                    aSouf.Index_Aeration = aAeration.Index;
                    #endregion

                    // Entries are only appended. They end up alongside the terminals added by
                    // Convert_Data_Bouche_Conduit, which later sets IsRelieClim on every entry
                    // present in the collection at that time.
                    aComethData_Groupe.Aeration_Collection.Add(aCometh_Aeration);
                    aComethData_Groupe.Bouche_Conduit_Collection.Add(aRep);
                    aComethData_Groupe.Bouche_Conduit_Collection.Add(aSouf);
                }
            }
        }

        /// <summary>
        /// Method pour convertir les bouches et conduit RT en bouche et conduit ComethV9.
        /// </summary>
        /// <param name="aDataZone">Données de la zone RT</param>
        /// <param name="aRT_Groupe">Données des groupe RT</param>
        /// <param name="aData_Groupe">Données des groupe ComethV9</param>
        /// <param name="aVentilation_Mecanique_Collection">Collection des systèmes de ventilations RT</param>
        /// <param name="aTypologie_Base">Typologie du bâtiment.</param>
        /// <param name="a_Mode">Mode de calcul du moteur à appliquer.</param>
        internal void Convert_Data_Bouche_Conduit(RT_Data_Zone aDataZone, RT_Data_Groupe aRT_Groupe, COMETH.COMETH_Data_Groupe aData_Groupe, RT_Data_Ventilation_Mecanique_Collection aVentilation_Mecanique_Collection, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            double heureEnSecondes = 3600.0;
            // Modes B, summer E, CE1 E and D use one group-level pair of terminals. Modes C,
            // winter E and D CE1 convert each RT terminal in detail. Any other mode throws
            // NotSupportedException.
            switch (a_Mode)
            {
                case E_Mode_de_calcul.CalculB:
                case E_Mode_de_calcul.CalculE_Ete:
                case E_Mode_de_calcul.CalculE_CE1:
                case E_Mode_de_calcul.CalculD:
                    // Calcul des débits de pointes hygieniques
                    double[] aVal = new double[2];

                    COMETH.COMETH_Data_Bouche_Conduit_Repris aConduit_Rep = new COMETH.COMETH_Data_Bouche_Conduit_Repris();
                    COMETH.COMETH_Data_Bouche_Conduit_Soufflage aConduit_Souf = new COMETH.COMETH_Data_Bouche_Conduit_Soufflage();

                    // The group-level BBIO flows are converted from hourly to per-second values;
                    // for example, 720 becomes 0.2.
                    aVal[0] = aRT_Groupe.Qv_inocc_BBIO / heureEnSecondes;
                    aVal[1] = aRT_Groupe.Qv_occ_BBIO / heureEnSecondes;

                    aConduit_Rep.Qv_rep_dep_occ = -aVal[1];
                    aConduit_Rep.Qv_rep_dep_inocc = -aVal[0];

                    aConduit_Souf.Qv_souf_dep_occ = aVal[1];
                    aConduit_Souf.Qv_souf_dep_inocc = aVal[0];

                    // Indices 1 and 2 and mechanical system 1 are fixed, whatever the group holds.
                    // In these modes the method converts no RT terminal, leak, duct area or
                    // emitter.
                    aConduit_Rep.Index = 1;
                    aConduit_Souf.Index = 2;

                    aConduit_Rep.Index_Systeme_Mecanique = 1;
                    aConduit_Souf.Index_Systeme_Mecanique = 1;

                    aData_Groupe.Bouche_Conduit_Collection.Add(aConduit_Rep);
                    aData_Groupe.Bouche_Conduit_Collection.Add(aConduit_Souf);
                    break;
                case E_Mode_de_calcul.CalculC:
                case E_Mode_de_calcul.CalculE_Hiver:
                case E_Mode_de_calcul.CalculD_CE1:
                    // Calcul des débits de pointes hygieniques
                    double[] aValeur = new double[2];
                    // Deterministic leak coefficients are looked up by the integer value of the
                    // effective E_Classe_Etancheite, so the enum order lines up with these four
                    // entries.
                    double[] aFuitesDet = new double[] { 0.027 * Math.Pow(10, -3), 0.009 * Math.Pow(10, -3), 0.003 * Math.Pow(10, -3), 0.0675 * Math.Pow(10, -3) };
                    // Network factors are looked up by (int)Cdep. Composant_ATec_ou_equivalent
                    // takes Cdep_Value instead, so only the other Cdep values reach this two-entry
                    // table; for example, a Cdep of 1 gives 1.1.
                    double[]
                        aFactEtancheitéEnvelope = new double[] { 1.25, 1.1 };
                    double aDifferencePression;
                    // The checks run in order and the first matching type sets the pressure: 80
                    // for an individual house, 160 for collective housing, 250 for any other type.
                    if (aTypologie_Base is Typologie_Maison_Individuelle)
                        aDifferencePression = 80;
                    else if (aTypologie_Base is Typologie_Residentiel_Collectif)
                        aDifferencePression = 160;
                    else
                        aDifferencePression = 250;  //Tertiaire

                    // On the non-residential path, each terminal's flows come directly from its
                    // occupied and unoccupied values, scaled by the network and regulation
                    // factors, with no weekly time weighting.
                    if (!(aTypologie_Base is Typologie_Residentiel))
                    {
                        // This is the duct area per unit of flow. aSMean is recomputed for every
                        // terminal before use, so no value carries over from one terminal to the
                        // next.
                        double DISschéma_en_plan = 0.05; //tigesme
                        double aSMean = 0;
                        // Regulation factors are looked up by (int)Type_Regul_Non_Res, except for
                        // Dispositif_ATec_ou_equivalent, which supplies its own Cndbnr_Value.
                        double[] aTypeRegulationVentilation = new double[] { 1, 0.9, 0.8 };
                        foreach (RT_Data_Bouche_Conduit aBoucheConduit in aRT_Groupe.Bouche_Conduit_Collection)
                        {
                            // An Id_Systeme_Mecanique of 0 marks a terminal with no system. An Id
                            // that GetElementAtIndex cannot resolve is rejected with the same
                            // message.
                            if (aBoucheConduit.Id_Systeme_Mecanique == 0)
                                throw new InputDataException("Une bouche et son conduit n'ont pas été relié à un système de ventilation", aBoucheConduit);
                            IRT_Data_Ventilation_Mecanique aVentilMeca = aVentilation_Mecanique_Collection.GetElementAtIndex(aBoucheConduit.Id_Systeme_Mecanique);
                            if (aVentilMeca == null)
                                throw new InputDataException("Une bouche et son conduit n'ont pas été relié à un système de ventilation", aBoucheConduit);

                            bool isCTA_CDA = false;
                            bool isCTA = false;
                            // A DAC unit forbids flow regulation. A DAC or DAV unit forces the
                            // regulation factor to 1, replacing the table value or Cndbnr_Value
                            // computed just before.
                            isCTA_CDA = (aVentilMeca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC);
                            isCTA = (aVentilMeca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV);

                            double aFacteurRegulationVentMeca;
                            if (aBoucheConduit.Type_Regul_Non_Res == E_Type_Regulation_Ventilation_Non_Residentiel.Dispositif_ATec_ou_equivalent)
                                aFacteurRegulationVentMeca = aBoucheConduit.Cndbnr_Value;
                            else
                                aFacteurRegulationVentMeca = aTypeRegulationVentilation[(int)aBoucheConduit.Type_Regul_Non_Res];

                            // Together with the override that follows, a DAC terminal always ends
                            // with a factor of 1, and its regulation type is required to be
                            // Aucune_regulation_des_debits.
                            if (isCTA_CDA && aBoucheConduit.Type_Regul_Non_Res != E_Type_Regulation_Ventilation_Non_Residentiel.Aucune_regulation_des_debits)
                                throw new InputDataException("Une centrale de traitement d'air à débit d'air constant ne peut avoir une régulation de débit", aBoucheConduit, "Type_Regul_Non_Res");
                            if (isCTA_CDA || isCTA)
                                aFacteurRegulationVentMeca = 1;

                            double aFacteurEtancheiteReseau;
                            if (aBoucheConduit.Cdep == E_Ventil_Deperdition.Composant_ATec_ou_equivalent)
                                aFacteurEtancheiteReseau = aBoucheConduit.Cdep_Value;
                            else
                                aFacteurEtancheiteReseau = aFactEtancheitéEnvelope[(int)aBoucheConduit.Cdep];

                            E_Classe_Etancheite aClasseEtancheite;
                            // In the Impact_Ventilation_Classe_B sensitivity study, every class
                            // except C is replaced by B, while class C keeps its own coefficient.
                            // Other studies use the declared class.
                            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Classe_B && aBoucheConduit.Classe_Etancheite != E_Classe_Etancheite.Classe_C)
                                aClasseEtancheite = E_Classe_Etancheite.Classe_B;
                            else
                                aClasseEtancheite = aBoucheConduit.Classe_Etancheite;

                            double aFuitesDeterministes = aFuitesDet[(int)aClasseEtancheite];
                            // The leak flow equals the coefficient times the pressure difference
                            // to the power 0.667, times the duct area; at 250 Pa the pressure term
                            // is about 39.8.
                            double aExposantFuites = 0.667;

                            if (aBoucheConduit.Type_Bouche_Conduit == E_Type_Bouche.Repris)
                            {
                                // Emitters may be attached only to supply terminals, so an extract
                                // terminal holding any emitter is rejected.
                                if (aBoucheConduit.Emetteur_Collection.Count != 0)
                                    throw new InputDataException("Une batterie de chaud ou de froid ne peut être connectée à une bouche de reprise", aBoucheConduit);

                                COMETH.COMETH_Data_Bouche_Conduit_Repris aConduitRep = new COMETH.COMETH_Data_Bouche_Conduit_Repris();
                                aConduitRep.Index = aBoucheConduit.Index;
                                // The regulation factor scales only the occupied flow; the
                                // unoccupied, CH and ZN flows use the network factor alone.
                                // Example: factor 1.1, regulation 0.9 and Qv_rep_occ 1000 give
                                // -1.1 * 1000 * 0.9 / 3600 = -0.275.
                                aConduitRep.Qv_rep_dep_occ = -aFacteurEtancheiteReseau * aBoucheConduit.Qv_rep_occ * aFacteurRegulationVentMeca / heureEnSecondes;
                                aConduitRep.Qv_rep_dep_inocc = -aFacteurEtancheiteReseau * aBoucheConduit.Qv_rep_inocc / heureEnSecondes;
                                // The engine (COMETH_Ventil_Specifique_*_DAV) holds one heating flow per terminal, taken from the occupied one; unoccupied heating flow kept as a comment:
                                // aConduitRep.Qv_rep_CH_dep_inocc = -aFacteurEtancheiteReseau * aBoucheConduit.Qv_rep_CH_inocc / heureEnSecondes;
                                aConduitRep.Qv_rep_CH_dep = -aFacteurEtancheiteReseau * aBoucheConduit.Qv_rep_CH_occ / heureEnSecondes;
                                aConduitRep.Qv_rep_ZN_dep_inocc = -aFacteurEtancheiteReseau * aBoucheConduit.Qv_rep_ZN_inocc / heureEnSecondes;
                                aConduitRep.Qv_rep_ZN_dep_occ = -aFacteurEtancheiteReseau * aBoucheConduit.Qv_rep_ZN_occ / heureEnSecondes;
                                // For a DAV unit, the area follows the larger magnitude of the
                                // night-cooling flow and the occupied heating flow; otherwise it
                                // follows the occupied flow. For example, 1000 * 0.05 gives an
                                // area of 50.
                                if (isCTA)
                                    aSMean = Math.Max(Math.Abs(aBoucheConduit.Qspec_rep_rafnoc), Math.Abs(aBoucheConduit.Qv_rep_CH_occ)) * DISschéma_en_plan;
                                else
                                    aSMean = Math.Abs(aBoucheConduit.Qv_rep_occ) * DISschéma_en_plan;

                                aConduitRep.A_cond_rep = aSMean;
                                // The multiplication and division by 3600 cancel, so the leak is
                                // the coefficient times the pressure term times the area, negated
                                // for extract. Example: class index 0, 250 Pa and area 50 give
                                // about -(0.027e-3 * 39.8 * 50) ≈ -0.054.
                                aConduitRep.Qv_rep_fuites = -heureEnSecondes * aFuitesDeterministes * Math.Pow(aDifferencePression, aExposantFuites) * aSMean / heureEnSecondes;
                                aConduitRep.Ratfuitevc = aBoucheConduit.Ratfuitevc;
                                // The resistance is required to be strictly positive and is then
                                // copied unchanged.
                                if (aBoucheConduit.R_rep <= 0)
                                    throw new InputDataException("La résistance thermique de la partie du conduit de reprise hors volume chauffé doit être strictement positive", aBoucheConduit, "R_rep");

                                aConduitRep.R_rep = aBoucheConduit.R_rep;
                                aConduitRep.Index_Systeme_Mecanique = aBoucheConduit.Id_Systeme_Mecanique;
                                // The night-cooling extract flow is negated like the other extract
                                // flows.
                                aConduitRep.Qrep_rafnoc = -aBoucheConduit.Qspec_rep_rafnoc / heureEnSecondes;
                                aData_Groupe.Bouche_Conduit_Collection.Add(aConduitRep);
                            }
                            else
                            {
                                COMETH.COMETH_Data_Bouche_Conduit_Soufflage aConduitSouf_ComethEntry = new COMETH.COMETH_Data_Bouche_Conduit_Soufflage();
                                aConduitSouf_ComethEntry.Index = aBoucheConduit.Index;
                                // The supply side uses the same rules as extract, with a positive
                                // sign: regulation scales only the occupied flow, and the network
                                // factor scales every flow.
                                aConduitSouf_ComethEntry.Qv_souf_dep_occ = aFacteurEtancheiteReseau * aBoucheConduit.Qv_souf_occ * aFacteurRegulationVentMeca / heureEnSecondes;
                                aConduitSouf_ComethEntry.Qv_souf_dep_inocc = aFacteurEtancheiteReseau * aBoucheConduit.Qv_souf_inocc / heureEnSecondes;
                                // The engine (COMETH_Ventil_Specifique_*_DAV) holds one heating flow per terminal, taken from the occupied one; unoccupied heating flow kept as a comment:
                                // aConduitSouf_ComethEntry.Qv_souf_CH_dep_inocc = aFacteurEtancheiteReseau * aBoucheConduit.Qv_souf_CH_inocc / heureEnSecondes;
                                aConduitSouf_ComethEntry.Qv_souf_CH_dep = aFacteurEtancheiteReseau * aBoucheConduit.Qv_souf_CH_occ / heureEnSecondes;
                                aConduitSouf_ComethEntry.Qv_souf_ZN_dep_inocc = aFacteurEtancheiteReseau * aBoucheConduit.Qv_souf_ZN_inocc / heureEnSecondes;
                                aConduitSouf_ComethEntry.Qv_souf_ZN_dep_occ = aFacteurEtancheiteReseau * aBoucheConduit.Qv_souf_ZN_occ / heureEnSecondes;
                                // For a DAV unit, the larger of the night-cooling and occupied
                                // heating supply flows sets the area; otherwise the occupied
                                // supply flow sets it.
                                if (isCTA)
                                    aSMean = Math.Max(aBoucheConduit.Qspec_souf_rafnoc, aBoucheConduit.Qv_souf_CH_occ) * DISschéma_en_plan;
                                else
                                    aSMean = DISschéma_en_plan * aBoucheConduit.Qv_souf_occ;
                                aConduitSouf_ComethEntry.A_cond_souf = aSMean;
                                aConduitSouf_ComethEntry.Qv_souf_fuites = heureEnSecondes * aFuitesDeterministes * Math.Pow(aDifferencePression, aExposantFuites) * aSMean / heureEnSecondes;
                                // Ratfuitevc is copied without any scaling.
                                aConduitSouf_ComethEntry.Ratfuitevc = aBoucheConduit.Ratfuitevc;
                                if (aBoucheConduit.R_souf <= 0)
                                    throw new InputDataException("La résistance thermique de la partie du conduit de soufflage hors volume chauffé doit être strictement positive", aBoucheConduit, "R_souf");

                                aConduitSouf_ComethEntry.R_souf = aBoucheConduit.R_souf;
                                aConduitSouf_ComethEntry.Index_Systeme_Mecanique = aBoucheConduit.Id_Systeme_Mecanique;
                                // Si la bouche de soufflage est reliée à des émetteurs ou à un ventilateur
                                if (aBoucheConduit.Emetteur_Collection.Count != 0)
                                    aConduitSouf_ComethEntry.Have_Emetteur = true;
                                else
                                    aConduitSouf_ComethEntry.Have_Emetteur = false;

                                if (aBoucheConduit.Emetteur_Collection != null)
                                {
                                    // One RT emitter can yield a hot entry, a cold entry and a
                                    // local fan, or any subset of these. Each is converted in the
                                    // conventional study whatever aType_Etude_Sensibilite is, and
                                    // is tagged with the terminal's Index so the engine can link
                                    // it back.
                                    foreach (RT_Data_Emetteur aEmetteur in aBoucheConduit.Emetteur_Collection)
                                    {
                                        if (aEmetteur.Is_emetteur_chaud == RT_Oui_Non.Oui)
                                        {
                                            COMETH.COMETH_Data_Emetteur_Chaud aEmetChaud_ComethEntry = new Prepro_Emetteur_Service().Convert_Data_Emetteur_Chaud(aEmetteur, a_Mode, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                                            aEmetChaud_ComethEntry.IsConnectedToBoucheConduit = true;
                                            aEmetChaud_ComethEntry.IdBoucheConduit = aBoucheConduit.Index;
                                            aData_Groupe.Emetteur_Chaud_Collection.Add(aEmetChaud_ComethEntry);
                                        }
                                        if (aEmetteur.Is_emetteur_froid == RT_Oui_Non.Oui)
                                        {
                                            COMETH.COMETH_Data_Emetteur_Froid aEmetFroid_ComethEntry = new Prepro_Emetteur_Service().Convert_Data_Emetteur_Froid(aEmetteur, a_Mode, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                                            aEmetFroid_ComethEntry.IsConnectedToBoucheConduit = true;
                                            aEmetFroid_ComethEntry.IdBoucheConduit = aBoucheConduit.Index;
                                            aData_Groupe.Emetteur_Froid_Collection.Add(aEmetFroid_ComethEntry);
                                        }
                                        if (aEmetteur.Gest_vcv != E_Gestion_Ventilation.Pas_De_Ventilateur)
                                        {
                                            // A fan entry is added for every emitter whose
                                            // Gest_vcv is not Pas_De_Ventilateur, independently of
                                            // the hot and cold flags.
                                            aData_Groupe.Ventilateur_Local_Collection.Add(Convert_Data_Ventilateur_Local(aEmetteur));
                                        }
                                    }
                                }
                                // The night-cooling supply flow stays positive and is set just
                                // before the terminal is stored.
                                aConduitSouf_ComethEntry.Qsouf_rafnoc = aBoucheConduit.Qspec_souf_rafnoc / heureEnSecondes;
                                aData_Groupe.Bouche_Conduit_Collection.Add(aConduitSouf_ComethEntry);
                            }
                        }
                    }
                    else
                    {
                        // On the residential path, flows are a weekly time-weighted mix of peak
                        // and base flow. The peak hours out of 168 come from this table by
                        // (int)Type_Regul_Res: index 0 gives 14 hours and index 1 gives 7.
                        double[] aCa_qv_DGD = new double[] { 14, 7 };
                        double aTemps_Hebdo = 168;
                        double DISschéma_en_plan = 0.1;
                        double tiges = 0.05;
                        double aSRep = 0.0;
                        double aSSouf = 0.0;
                        double aQvRepPointeTotal = 0.0;
                        double aQvSoufPointeTotal = 0.0;

                        // aire equivalente de fuite d'un conduit de reprise et de soufflage
                        // calcule de la somme des debits des bouche de reprise et de soufflage
                        foreach (RT_Data_Bouche_Conduit aBoucheConduit in aRT_Groupe.Bouche_Conduit_Collection)
                        {
                            if (aBoucheConduit.Type_Bouche_Conduit == E_Type_Bouche.Repris)
                                aQvRepPointeTotal += aBoucheConduit.Qv_rep_pointe;
                            if (aBoucheConduit.Type_Bouche_Conduit == E_Type_Bouche.Soufflage)
                                aQvSoufPointeTotal += aBoucheConduit.Qv_souf_pointe;
                        }
                        foreach (RT_Data_Bouche_Conduit aBoucheConduit in aRT_Groupe.Bouche_Conduit_Collection)
                        {
                            if (aBoucheConduit.Id_Systeme_Mecanique == 0)
                                throw new InputDataException("Une bouche et son conduit n'ont pas été relié à un système de ventilation", aBoucheConduit);
                            double aDureeUtilisationGrandDebit = aCa_qv_DGD[(int)aBoucheConduit.Type_Regul_Res];
                            double aFacteur_Valeur_Deperdition;
                            if (aBoucheConduit.Cdep == E_Ventil_Deperdition.Composant_ATec_ou_equivalent)
                                aFacteur_Valeur_Deperdition = aBoucheConduit.Cdep_Value;
                            else
                                aFacteur_Valeur_Deperdition = aFactEtancheitéEnvelope[(int)aBoucheConduit.Cdep];

                            E_Classe_Etancheite aClasseEtancheite;
                            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Classe_B && aBoucheConduit.Classe_Etancheite != E_Classe_Etancheite.Classe_C)
                                aClasseEtancheite = E_Classe_Etancheite.Classe_B;
                            else
                                aClasseEtancheite = aBoucheConduit.Classe_Etancheite;

                            double aFuitesDet_class = aFuitesDet[(int)aClasseEtancheite];
                            double aExponentFuites = 0.667;

                            if (aBoucheConduit.Type_Bouche_Conduit == E_Type_Bouche.Repris)
                            {
                                if (aBoucheConduit.Emetteur_Collection.Count != 0)
                                    throw new InputDataException("Une batterie de chaud ou de froid ne peut être connectée à une bouche de reprise", aBoucheConduit);

                                COMETH.COMETH_Data_Bouche_Conduit_Repris aConduitRep = new COMETH.COMETH_Data_Bouche_Conduit_Repris();
                                aConduitRep.Index = aBoucheConduit.Index;
                                // Dugd passes the peak hours to the engine alongside the averaged
                                // flow.
                                aConduitRep.Dugd = aDureeUtilisationGrandDebit;
                                // Occupied and unoccupied get the same averaged value. Example:
                                // Qv_rep_pointe 90, Qv_rep_base 30, 14 hours and factor 1.25 give
                                // -1.25 * ((90 * 14 + 30 * 154) / 168) / 3600 = -1.25 * 35 / 3600
                                // ≈ -0.0122.
                                double debit = aFacteur_Valeur_Deperdition * (-(aBoucheConduit.Qv_rep_pointe * aDureeUtilisationGrandDebit + aBoucheConduit.Qv_rep_base * (aTemps_Hebdo - aDureeUtilisationGrandDebit)) / aTemps_Hebdo) / heureEnSecondes;
                                aConduitRep.Qv_rep_dep_occ = debit;
                                aConduitRep.Qv_rep_dep_inocc = debit;
                                // For an individual house, the area is this terminal's share of
                                // the total extract peak times SHAB times 0.1; for example, 45 out
                                // of 90 with SHAB 100 gives 0.5 * 100 * 0.1 = 5.
                                double pourbouchereprise = aBoucheConduit.Qv_rep_pointe / aQvRepPointeTotal;
                                if (aTypologie_Base is Typologie_Maison_Individuelle)
                                    aSRep = pourbouchereprise * aRT_Groupe.SHAB * DISschéma_en_plan;
                                // Collective housing sizes the area from the terminal's own peak,
                                // at 0.05 per unit of flow, without using SHAB.
                                if (aTypologie_Base is Typologie_Residentiel_Collectif)
                                    aSRep = Math.Abs(-aBoucheConduit.Qv_rep_pointe) * tiges;
                                aConduitRep.A_cond_rep = aSRep;
                                // This is the same leak law as the non-residential one, applied to
                                // the residential area; the 3600 factors cancel.
                                aConduitRep.Qv_rep_fuites = -heureEnSecondes * aFuitesDet_class * Math.Pow(aDifferencePression, aExponentFuites) * aSRep / heureEnSecondes;
                                aConduitRep.Ratfuitevc = aBoucheConduit.Ratfuitevc;
                                aConduitRep.R_rep = aBoucheConduit.R_rep;
                                aConduitRep.Index_Systeme_Mecanique = aBoucheConduit.Id_Systeme_Mecanique;
                                aConduitRep.Qrep_rafnoc = -aBoucheConduit.Qspec_rep_rafnoc / heureEnSecondes;
                                aData_Groupe.Bouche_Conduit_Collection.Add(aConduitRep);
                            }
                            else
                            {
                                COMETH.COMETH_Data_Bouche_Conduit_Soufflage aConduitSouf = new COMETH.COMETH_Data_Bouche_Conduit_Soufflage();
                                aConduitSouf.Index = aBoucheConduit.Index;
                                aConduitSouf.Dugd = aDureeUtilisationGrandDebit;
                                // Both the numerator and the divisor are negated, so the signs
                                // cancel and supply flows come out positive; the extract example
                                // above gives +0.0122 here.
                                double debit = aFacteur_Valeur_Deperdition * (-(aBoucheConduit.Qv_souf_pointe * aDureeUtilisationGrandDebit + aBoucheConduit.Qv_souf_base * (aTemps_Hebdo - aDureeUtilisationGrandDebit)) / -aTemps_Hebdo) / heureEnSecondes;
                                aConduitSouf.Qv_souf_dep_occ = debit;
                                aConduitSouf.Qv_souf_dep_inocc = debit;
                                // The supply area uses the share of the total supply peak, under
                                // the same house and collective rules as extract.
                                double pourbouchesouffage = aBoucheConduit.Qv_souf_pointe / aQvSoufPointeTotal;
                                if (aTypologie_Base is Typologie_Maison_Individuelle)
                                    aSSouf = pourbouchesouffage * aRT_Groupe.SHAB * DISschéma_en_plan;
                                if (aTypologie_Base is Typologie_Residentiel_Collectif)
                                    aSSouf = tiges * aBoucheConduit.Qv_souf_pointe;
                                aConduitSouf.A_cond_souf = aSSouf;
                                aConduitSouf.Qv_souf_fuites = heureEnSecondes * aFuitesDet_class * Math.Pow(aDifferencePression, aExponentFuites) * aSSouf / heureEnSecondes;
                                aConduitSouf.Ratfuitevc = aBoucheConduit.Ratfuitevc;
                                aConduitSouf.R_souf = aBoucheConduit.R_souf;

                                aConduitSouf.Index_Systeme_Mecanique = aBoucheConduit.Id_Systeme_Mecanique;

                                //conversion et stockage des emetteurs reliés au conduits
                                if (aBoucheConduit.Emetteur_Collection.Count != 0)
                                    aConduitSouf.Have_Emetteur = true;
                                else
                                    aConduitSouf.Have_Emetteur = false;

                                if (aBoucheConduit.Emetteur_Collection != null)
                                {
                                    foreach (RT_Data_Emetteur aEmetteur in aBoucheConduit.Emetteur_Collection)
                                    {
                                        if (aEmetteur.Is_emetteur_chaud == RT_Oui_Non.Oui)
                                        {
                                            COMETH.COMETH_Data_Emetteur_Chaud aEmetChaud_ComethEntry = new Prepro_Emetteur_Service().Convert_Data_Emetteur_Chaud(aEmetteur, a_Mode, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                                            aEmetChaud_ComethEntry.IsConnectedToBoucheConduit = true;
                                            aEmetChaud_ComethEntry.IdBoucheConduit = aBoucheConduit.Index;
                                            aData_Groupe.Emetteur_Chaud_Collection.Add(aEmetChaud_ComethEntry);
                                        }
                                        if (aEmetteur.Is_emetteur_froid == RT_Oui_Non.Oui)
                                        {
                                            COMETH.COMETH_Data_Emetteur_Froid aEmetFroid_ComethEntry = new Prepro_Emetteur_Service().Convert_Data_Emetteur_Froid(aEmetteur, a_Mode, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                                            aEmetFroid_ComethEntry.IsConnectedToBoucheConduit = true;
                                            aEmetFroid_ComethEntry.IdBoucheConduit = aBoucheConduit.Index;
                                            aData_Groupe.Emetteur_Froid_Collection.Add(aEmetFroid_ComethEntry);
                                        }
                                        if (aEmetteur.Gest_vcv != E_Gestion_Ventilation.Pas_De_Ventilateur)
                                        {
                                            aData_Groupe.Ventilateur_Local_Collection.Add(Convert_Data_Ventilateur_Local(aEmetteur));
                                        }
                                    }
                                }
                                aConduitSouf.Qsouf_rafnoc = aBoucheConduit.Qspec_souf_rafnoc / heureEnSecondes;
                                aData_Groupe.Bouche_Conduit_Collection.Add(aConduitSouf);
                            }
                        }
                    }
                    break;
                default:
                    throw new NotSupportedException("Mode de calcul non supporté");
            }

            // Cas CE1 sans climaseur
            bool IsRelie_Clim = true;
            // A CE1 group that is not air-conditioned has every terminal flagged as not linked to
            // cooling; any other group has every terminal flagged as linked.
            if (aRT_Groupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1 && aRT_Groupe.Is_Climatise == RT_Oui_Non.Non)
            {
                IsRelie_Clim = false;
            }

            // The loop covers every terminal in the group collection, including any appended by
            // Convert_Data_Aeration before this call, not only the ones added here.
            foreach (COMETH.COMETH_Data_Bouche_Conduit aComethBC in ((List<COMETH.COMETH_Data_Bouche_Conduit>)aData_Groupe.Bouche_Conduit_Collection))
                aComethBC.IsRelieClim = IsRelie_Clim;

            // The check counts the group's whole emitter collections, so emitters added elsewhere
            // satisfy it. In the group-level modes this method adds no emitter itself.
            if (aData_Groupe.Emetteur_Froid_Collection.Count == 0 && aData_Groupe.Emetteur_Chaud_Collection.Count == 0)
                throw new InputDataException("Un groupe doit être muni d'au moins un émetteur connecté à une génération.");
        }
        #endregion

    }
}
